''' <summary>
''' Results window whose OK button closes it and whose add button, if a FormKonfig owner was set,
''' calls its TestTow(False, Me).
''' </summary>
Public Class FormWynikSQL

    Friend OknoKonfig As FormKonfig = Nothing

    ' zamykanie
    Private Sub ButOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOk.Click
        Me.Close()
    End Sub

    ' dodaj pozycje w Towary
    Private Sub ButDod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDod.Click
        If OknoKonfig IsNot Nothing Then
            OknoKonfig.TestTow(False, Me)
        End If
    End Sub

End Class
