#!/usr/bin/env python3
"""Stand-in for the handheld barcode data collector (CPT-8x00 with the EtDruk program) on a serial
port. It opens a pseudo-terminal, links the port name (e.g. COM7) in the current folder to the
pty's slave, and answers the collector's commands from its own memory, kept in a JSON file that is
read at start and written after every change.

    python3 kolektor.py COM7 pamiec.json [--numer-seryjny S] [--program P] [--pamiec BAJTY]

Memory file: {"towary": {code: body}, "transakcje": ["DOK|type|number|date", "POZ|code|qty", ...],
"data_bazy": "yyyy-MM-dd HH:mm:ss", "program_magazynowy": "...", "przesuniecie_zegara": seconds}
"""
import argparse
import datetime
import json
import os
import pty
import select
import signal
import sys
import tty

DLUG_REKORDU = 169  # field widths of the record body in FormWeWy.Wyslij
DLUG_PRODUCENT = 25
DLUG_JM2 = 8
NARZUT_REKORDU = 17  # per-record overhead, as SprawdzIlosc counts it
FORMAT_DATY = "%Y-%m-%d %H:%M:%S"


class Kolektor:
    def __init__(self, plik, numer_seryjny, program, pamiec):
        self.plik = plik
        self.numer_seryjny = numer_seryjny
        self.program = program
        self.pamiec = pamiec
        stan = {}
        if os.path.exists(plik):
            with open(plik, encoding="utf-8") as f:
                stan = json.load(f)
        self.towary = stan.get("towary", {})
        self.transakcje = stan.get("transakcje", [])
        self.data_bazy = stan.get("data_bazy", "2000-01-01 00:00:00")
        self.program_magazynowy = stan.get("program_magazynowy", "")
        self.przesuniecie_zegara = stan.get("przesuniecie_zegara", 0)
        self.zapisz()

    def zapisz(self):
        stan = {"towary": self.towary, "transakcje": self.transakcje, "data_bazy": self.data_bazy,
                "program_magazynowy": self.program_magazynowy,
                "przesuniecie_zegara": self.przesuniecie_zegara}
        with open(self.plik + ".tmp", "w", encoding="utf-8") as f:
            json.dump(stan, f, ensure_ascii=False, indent=1)
        os.replace(self.plik + ".tmp", self.plik)

    def zegar(self):
        return datetime.datetime.now() + datetime.timedelta(seconds=self.przesuniecie_zegara)

    def ustaw_zegar(self, nowy):
        self.przesuniecie_zegara = round((nowy - datetime.datetime.now()).total_seconds())
        self.zapisz()

    def zajeta_pamiec(self):
        return (sum(len(r) + NARZUT_REKORDU for r in self.towary.values())
                + sum(len(t) for t in self.transakcje))

    def dlugosc_rekordu(self):
        wersja = self.program[self.program.find("ver."):] if "ver." in self.program else ""
        return (DLUG_REKORDU + (DLUG_PRODUCENT if "P" in wersja else 0)
                + (DLUG_JM2 if "J" in wersja else 0))

    def polecenie(self, linia):
        """Returns the reply lines to one command line."""
        nazwa, _, wartosc = linia.partition(":")
        if linia == "STATUS":
            zegar = self.zegar()
            return ["S/N:" + self.numer_seryjny, "Program:" + self.program,
                    "Records DB:%d" % len(self.towary), "Transactions:%d" % len(self.transakcje),
                    "Free mem.:%d" % (self.pamiec - self.zajeta_pamiec()),
                    "Date DB:" + self.data_bazy, "System date:" + zegar.strftime("%Y-%m-%d"),
                    "System time:" + zegar.strftime("%H:%M:%S"), "OK-STATUS"]
        if nazwa in ("ADO-DB", "ADD-DB") and wartosc:
            if len(wartosc) != self.dlugosc_rekordu():
                return ["BAD-ADD-DB"]
            kod = wartosc[:13]
            poprzedni = self.towary.get(kod)
            zajete = self.zajeta_pamiec() - (len(poprzedni) + NARZUT_REKORDU if poprzedni else 0)
            if zajete + len(wartosc) + NARZUT_REKORDU > self.pamiec:
                return ["ERR-UPD-DB"]
            self.towary[kod] = wartosc
            self.zapisz()
            return ["OK-UPD-DB" if poprzedni is not None else "OK-ADD-DB"]
        if linia == "SEND-DB":
            return ["ADD-DB:" + r for r in self.towary.values()] + ["OK-SEND-DB"]
        if linia == "SEND-TRA":
            return ["%d:%s" % (i, t) for i, t in enumerate(self.transakcje, 1)] + ["OK-SEND-TRA"]
        if linia == "CLEAR-DB":
            self.towary = {}
            self.zapisz()
            return ["OK-CLEAR-DB"]
        if linia == "CLEAR-TRA":
            self.transakcje = []
            self.zapisz()
            return ["OK-CLEAR-TRA"]
        if nazwa == "DATE-DB":
            self.data_bazy = wartosc
            self.zapisz()
            return ["OK-DATE-DB"]
        if nazwa == "PROGRAM":
            self.program_magazynowy = wartosc
            self.zapisz()
            return ["OK-PROGRAM"]
        if linia == "BACKLIGHT":
            return ["OK-BACKLIGHT"]
        if linia == "BEEP" or (nazwa == "BEEP" and wartosc.isdigit()):
            return ["OK-BEEP"]
        try:
            if nazwa == "SYS-DATE":
                dzien = datetime.datetime.strptime(wartosc, "%Y-%m-%d")
                self.ustaw_zegar(datetime.datetime.combine(dzien.date(), self.zegar().time()))
                return []
            if nazwa == "SYS-TIME":
                godzina = datetime.datetime.strptime(wartosc, "%H:%M:%S")
                self.ustaw_zegar(datetime.datetime.combine(self.zegar().date(), godzina.time()))
                return []
        except ValueError:
            pass
        return ["ERR-UNKNOWN"]


def main():
    parser = argparse.ArgumentParser(description="Stand-in for the data collector on a pty.")
    parser.add_argument("port", help="port name linked in the current folder, e.g. COM7")
    parser.add_argument("plik", help="memory file (JSON)")
    parser.add_argument("--numer-seryjny", default="CPT8400-0001")
    parser.add_argument("--program", default="EtDruk ver.3")
    parser.add_argument("--pamiec", type=int, default=16000000, help="memory size in bytes")
    args = parser.parse_args()

    kolektor = Kolektor(args.plik, args.numer_seryjny, args.program, args.pamiec)
    master, slave = pty.openpty()
    tty.setraw(slave)  # the slave stays open here too, so the program may close and reopen it
    if os.path.lexists(args.port):
        os.remove(args.port)
    os.symlink(os.ttyname(slave), args.port)

    def koniec(*_):
        if os.path.islink(args.port):
            os.remove(args.port)
        sys.exit(0)
    signal.signal(signal.SIGTERM, koniec)
    signal.signal(signal.SIGINT, koniec)

    bufor = b""
    while True:
        select.select([master], [], [])
        bufor += os.read(master, 4096)
        while b"\r" in bufor:
            linia, bufor = bufor.split(b"\r", 1)
            odpowiedz = kolektor.polecenie(linia.decode("utf-8", "replace").strip("\n"))
            if odpowiedz:
                dane = "".join(o + "\r" for o in odpowiedz).encode("utf-8")
                while dane:
                    dane = dane[os.write(master, dane):]


if __name__ == "__main__":
    main()
