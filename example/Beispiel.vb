''' <summary>
''' Beispiel: zerlegt den Pfad der auf der Befehlszeile angegebenen Datei, komprimiert sie in eine ZIP-Datei daneben
''' und zeigt Computername und physischen Speicher an.
''' </summary>
Module Beispiel
    Sub Main(ByVal Argumente() As String)
        Dim strPfadname As String = Argumente(0)
        Dim datFunktionen As New DotNetTools.DateisystemFunktionen
        Dim envFunktionen As New DotNetTools.EnvironmentFunktionen

        With datFunktionen
            Console.WriteLine("Ordner: " & .PfadIsolieren(strPfadname))
            Console.WriteLine("Dateiname: " & .DateinamenIsolieren(strPfadname))
            Console.WriteLine("Ohne Extension: " & .DateinamenOhneExtensionIsolieren(strPfadname))
            Console.WriteLine("Extension: " & .ExtensionIsolieren(strPfadname))
            Dim strZipDatei As String = IO.Path.Combine(.PfadIsolieren(strPfadname), .DateinamenOhneExtensionIsolieren(strPfadname) & ".zip")
            Console.WriteLine("Komprimiert nach " & strZipDatei & ": " & .DateiKomprimieren(strPfadname, strZipDatei, False))
        End With
        Console.WriteLine("Computername: " & envFunktionen.ComputerInfos(DotNetTools.ComputerInfo.ComputerName))
        Console.WriteLine("Physischer Speicher gesamt (Bytes): " & envFunktionen.ComputerInfos(DotNetTools.ComputerInfo.PhysischeSpeicherGesamt))
    End Sub
End Module
