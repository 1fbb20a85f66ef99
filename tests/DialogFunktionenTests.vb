''' <summary>
''' Tests the dialog helpers and the OrdnerDialog class by answering each dialog through
''' Beantworten, which must be called before the blocking dialog call.
''' </summary>
Public Class DialogFunktionenTests
    Private ReadOnly _dlgFunktionen As New DialogFunktionen
    Private ReadOnly _strOrdner As String = TestOrdner()

    <Fact>
    Sub OrdnerWählenGibtDenGewähltenOrdner()
        Beantworten("OK")
        Assert.Equal(_strOrdner, _dlgFunktionen.OrdnerWählen("Ordner wählen:", _strOrdner))
        Beantworten("Cancel")
        ' Cancel yields an empty string, not the preselected folder.
        Assert.Equal("", _dlgFunktionen.OrdnerWählen("Ordner wählen:", _strOrdner))
    End Sub

    <Fact>
    Sub DateiÖffnenGibtDieGewählteDatei()
        Dim strDatei As String = Path.Combine(_strOrdner, "brief.txt")
        File.WriteAllText(strDatei, "")
        Const strFilter As String = "Alle Dateien (*.*)|*.*|Textdateien (*.txt)|*.txt"

        ' The typed name is resolved against the start folder.
        Beantworten("Open", "brief.txt")
        Assert.Equal(strDatei, _dlgFunktionen.DateiÖffnen(_strOrdner, strFilter, 2))
        Beantworten("Cancel")
        Assert.Equal("", _dlgFunktionen.DateiÖffnen(_strOrdner, strFilter))
    End Sub

    <Fact>
    Sub DateiSpeichernGibtDenGewähltenPfad()
        Beantworten("Save")
        ' Without a typed name, Save keeps the default name, and the .txt extension comes from the
        ' filter.
        Assert.Equal(Path.Combine(_strOrdner, "bericht.txt"), _dlgFunktionen.DateiSpeichern(_strOrdner, "bericht", "Textdateien (*.txt)|*.txt"))
    End Sub

    <Fact>
    Sub OrdnerDialogBehältSeineEinstellungen()
        Dim dlgOrdner As New OrdnerDialog With {.Meldetext = "Zielordner:", .GewählterOrdner = _strOrdner}

        Beantworten("OK")
        ' The results 1 and 2 equal DialogResult.OK and DialogResult.Cancel.
        Assert.Equal(1, dlgOrdner.DialogAnzeigen())
        Assert.Equal(_strOrdner, dlgOrdner.GewählterOrdner)
        Beantworten("Cancel")
        Assert.Equal(2, dlgOrdner.DialogAnzeigen())
        ' Cancel leaves the settings in place; only Zurücksetzen clears both to empty strings.
        Assert.Equal("Zielordner:", dlgOrdner.Meldetext)

        dlgOrdner.Zurücksetzen()
        Assert.Equal("", dlgOrdner.Meldetext)
        Assert.Equal("", dlgOrdner.GewählterOrdner)
    End Sub
End Class
