#!/usr/bin/env python3
"""Stand-in for the Windows ODBC administrator: registers a PostgreSQL data source in unixODBC
(~/.odbc.ini for a user DSN, /etc/odbc.ini for a system one) and its key
SOFTWARE\\ODBC\\ODBC.INI\\<name> (Driver, Server, Database) in Mono's registry (HKCU or HKLM).

    python3 dodaj_dsn.py NAME uzytkownika|systemowe SERVER PORT DATABASE USER PASSWORD
"""
import configparser
import os
import sys
from xml.sax.saxutils import escape

STEROWNIK = "PostgreSQL Unicode"


def main():
    if len(sys.argv) != 8 or sys.argv[2] not in ("uzytkownika", "systemowe"):
        sys.exit(__doc__)
    nazwa, rodzaj, serwer, port, baza, uzytkownik, haslo = sys.argv[1:]
    systemowe = rodzaj == "systemowe"
    ini = "/etc/odbc.ini" if systemowe else os.path.expanduser("~/.odbc.ini")
    config = configparser.ConfigParser(interpolation=None)
    config.optionxform = str
    config.read(ini)
    config[nazwa] = {"Driver": STEROWNIK, "Servername": serwer, "Port": port, "Database": baza,
                     "Username": uzytkownik, "Password": haslo}
    with open(ini, "w") as f:
        config.write(f)

    rejestr = ("/etc/mono/registry/LocalMachine" if systemowe
               else os.path.expanduser("~/.mono/registry/CurrentUser"))
    klucz = os.path.join(rejestr, "software", "odbc", "odbc.ini", nazwa.lower())
    os.makedirs(klucz, exist_ok=True)
    sterownik = "/usr/lib/x86_64-linux-gnu/odbc/psqlodbcw.so"
    wartosci = {"Driver": sterownik, "Server": serwer, "Database": baza}
    with open(os.path.join(klucz, "values.xml"), "w") as f:
        f.write("<values>" + "".join('<value name="%s" type="string">%s</value>' % (k, escape(v))
                                     for k, v in wartosci.items()) + "</values>")


if __name__ == "__main__":
    main()
