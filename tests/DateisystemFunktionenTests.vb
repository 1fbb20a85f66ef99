''' <summary>
''' Tests the file-system helpers against real files in a fresh temporary folder: path splitting,
''' WAV playback through a stubbed sound card, opening and launching shell scripts, and ZIP
''' compression with its overwrite prompt. Where a call may show a dialog, Beantworten is called
''' first, because the call blocks until the timer clicks the answer.
''' </summary>
Public Class DateisystemFunktionenTests
    Private ReadOnly _datFunktionen As New DateisystemFunktionen
    Private ReadOnly _strOrdner As String = TestOrdner()

    <Fact>
    Sub PfadWirdZerlegt()
        Const strPfad As String = "/home/user/archiv.tar.gz"
        Assert.Equal("/home/user", _datFunktionen.PfadIsolieren(strPfad))
        Assert.Equal("archiv.tar.gz", _datFunktionen.DateinamenIsolieren(strPfad))
        ' Only the last extension is removed, so a double extension such as .tar.gz keeps .tar in
        ' the name.
        Assert.Equal("archiv.tar", _datFunktionen.DateinamenOhneExtensionIsolieren(strPfad))
        Assert.Equal(".gz", _datFunktionen.ExtensionIsolieren(strPfad))
    End Sub

    ''' <summary>
    ''' Läuft mit ALSA_CONFIG_PATH=stubs/asound.conf: die Ersatz-Soundkarte schreibt die gespielten Samples in eine Datei,
    ''' den letzten Puffer aber erst beim Schließen des Geräts. Monos SoundPlayer schließt es erst, wenn er eingesammelt wird;
    ''' My.Computer gilt je Thread, daher spielt der Test auf einem eigenen Thread und sammelt danach ein.
    ''' </summary>
    <Fact>
    Sub WAVDateiErreichtDieSoundkarte()
        Const strAufnahme As String = "/tmp/dotnettools-wiedergabe.raw"
        Dim abySamples(15999) As Byte
        For intIndex As Integer = 0 To abySamples.Length - 1
            ' Index times 7 modulo 256 gives a repeating, non-constant byte pattern; for example,
            ' index 40 yields 280 Mod 256 = 24.
            abySamples(intIndex) = CByte((intIndex * 7) Mod 256)
        Next
        Dim strWav As String = Path.Combine(_strOrdner, "ton.wav")
        Using bwWav As New BinaryWriter(File.Create(strWav))
            ' Standard PCM WAV header: the RIFF size is 36 plus the 16000 data bytes, and the fmt
            ' chunk declares PCM, one channel, 8000 Hz, 16000 bytes per second, 2-byte blocks and
            ' 16 bits.
            bwWav.Write("RIFF".ToCharArray()) : bwWav.Write(36 + abySamples.Length) : bwWav.Write("WAVEfmt ".ToCharArray())
            bwWav.Write(16) : bwWav.Write(CShort(1)) : bwWav.Write(CShort(1)) : bwWav.Write(8000) : bwWav.Write(16000)
            bwWav.Write(CShort(2)) : bwWav.Write(CShort(16)) : bwWav.Write("data".ToCharArray()) : bwWav.Write(abySamples.Length)
            bwWav.Write(abySamples)
        End Using
        ' Deleted first so that a recording left by an earlier run cannot make the comparison
        ' pass.
        File.Delete(strAufnahme)

        Dim thrWiedergabe As New Threading.Thread(Sub() _datFunktionen.WAVDateiWiedergeben(strWav, True))
        thrWiedergabe.Start()
        thrWiedergabe.Join()
        GC.Collect()
        GC.WaitForPendingFinalizers()

        ' The 16000 bytes are 8000 16-bit mono samples, one second at 8000 Hz, and must arrive
        ' byte for byte.
        Assert.Equal(abySamples, File.ReadAllBytes(strAufnahme))
    End Sub

    <Fact>
    Sub ÖffnenStartetDieDateiÜberDieShell()
        Dim strMarke As String = Path.Combine(_strOrdner, "geoeffnet")
        Dim strSkript As String = SkriptAnlegen(Path.Combine(_strOrdner, "oeffnen.sh"), "touch '" & strMarke & "'")

        Assert.True(_datFunktionen.Öffnen(strSkript))
        Dim datEnde As Date = Now.AddSeconds(10)
        ' Öffnen returns before the script has run, so the marker is polled every 50 ms for at
        ' most 10 seconds.
        Do Until File.Exists(strMarke) OrElse Now > datEnde
            Threading.Thread.Sleep(50)
        Loop
        Assert.True(File.Exists(strMarke))
        Assert.False(_datFunktionen.Öffnen(Path.Combine(_strOrdner, "fehlt.sh")))
    End Sub

    <Fact>
    Sub ProgrammStartenÜbergibtDieDateiUndWartet()
        Dim strDatei As String = Path.Combine(_strOrdner, "daten.txt")
        File.WriteAllText(strDatei, "Inhalt")
        ' The script sleeps one second before copying its first argument, so a copy present right
        ' after the call shows that the call waited.
        Dim strSkript As String = SkriptAnlegen(Path.Combine(_strOrdner, "kopieren.sh"), "sleep 1; cp ""$1"" ""$1.kopie""")

        Assert.True(_datFunktionen.ProgrammStarten(strSkript, strDatei, True))
        Assert.Equal("Inhalt", File.ReadAllText(strDatei & ".kopie"))
        Assert.False(_datFunktionen.ProgrammStarten(Path.Combine(_strOrdner, "fehlt"), strDatei, True))
    End Sub

    <Fact>
    Sub DateiWirdKomprimiert()
        Dim strQuelle As String = Path.Combine(_strOrdner, "bericht.txt")
        Dim strZip As String = Path.Combine(_strOrdner, "bericht.zip")
        File.WriteAllText(strQuelle, "Der Bericht")

        Assert.True(_datFunktionen.DateiKomprimieren(strQuelle, strZip, False))

        ' The archive must hold exactly one entry, stored under the bare file name without the
        ' folder, with the original text.
        Using zipArchiv As New ICSharpCode.SharpZipLib.Zip.ZipFile(strZip)
            Assert.Equal(1, CInt(zipArchiv.Count))
            Assert.Equal("bericht.txt", zipArchiv(0).Name)
            Assert.Equal("Der Bericht", New StreamReader(zipArchiv.GetInputStream(0)).ReadToEnd())
        End Using
    End Sub

    <Fact>
    Sub VorhandeneZipDateiNurNachJaÜberschrieben()
        Dim strQuelle As String = Path.Combine(_strOrdner, "bericht.txt")
        Dim strZip As String = Path.Combine(_strOrdner, "bericht.zip")
        File.WriteAllText(strQuelle, "Der Bericht")
        File.WriteAllText(strZip, "alt")

        ' Answering No to the overwrite question makes the call return False and leaves the old
        ' file untouched.
        Beantworten("No")
        Assert.False(_datFunktionen.DateiKomprimieren(strQuelle, strZip))
        Assert.Equal("alt", File.ReadAllText(strZip))

        Beantworten("Yes")
        Assert.True(_datFunktionen.DateiKomprimieren(strQuelle, strZip))
        ' The old text file is not a readable archive, so one entry proves it was replaced.
        Assert.Equal(1, CInt(New ICSharpCode.SharpZipLib.Zip.ZipFile(strZip).Count))

        ' Fehler, hier eine fehlende Quelldatei, meldet eine MessageBox und lassen die vorhandene ZIP-Datei unverändert.
        Beantworten("OK")
        Assert.False(_datFunktionen.DateiKomprimieren(Path.Combine(_strOrdner, "fehlt.txt"), strZip, False))
        Assert.Equal(1, CInt(New ICSharpCode.SharpZipLib.Zip.ZipFile(strZip).Count))
    End Sub
End Class
