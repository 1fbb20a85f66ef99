''' <summary>
''' Tests the environment helpers: registry round trips, system folder paths, computer information,
''' and creation of the library classes by ProgId through late binding.
''' </summary>
Public Class EnvironmentFunktionenTests
    Private ReadOnly _envFunktionen As New EnvironmentFunktionen

    <Fact>
    Sub RegistryWertWirdGeschriebenUndGelesen()
        Const strSchlüssel As String = "HKEY_CURRENT_USER\Software\DotNetToolsTest"
        Assert.True(_envFunktionen.RegistryWertSchreiben(strSchlüssel, "Farbe", "blau"))
        Assert.Equal("blau", _envFunktionen.RegistryWertLesen(strSchlüssel, "Farbe", "rot"))
        ' A value that does not exist yields the given default instead.
        Assert.Equal("rot", _envFunktionen.RegistryWertLesen(strSchlüssel, "Fehlt", "rot"))
        ' Byte and string arrays are accepted as values too; only the success flag is checked, not
        ' the stored data.
        Assert.True(_envFunktionen.RegistryWertSchreiben(strSchlüssel, "Bytes", New Byte() {1, 2, 3}))
        Assert.True(_envFunktionen.RegistryWertSchreiben(strSchlüssel, "Zeilen", New String() {"eins", "zwei"}))
    End Sub

    <Fact>
    Sub SystemordnerPfadEntsprichtSpecialFolder()
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.Personal), _envFunktionen.SystemordnerPfadErmitteln(SystemOrdner.EigeneDateien))
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), _envFunktionen.SystemordnerPfadErmitteln(SystemOrdner.Anwendungsdaten))
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.MyPictures), _envFunktionen.SystemordnerPfadErmitteln(SystemOrdner.EigeneBilder))
        ' The desktop path is only checked for being non-empty, not against a SpecialFolder value.
        Assert.NotEqual("", _envFunktionen.SystemordnerPfadErmitteln(SystemOrdner.Desktop))
    End Sub

    <Fact>
    Sub ComputerInfosGibtDieAngaben()
        Assert.Equal(Environment.MachineName, _envFunktionen.ComputerInfos(ComputerInfo.ComputerName))
        ' The total memory is returned as plain digits, without separators or unit.
        Assert.Matches("^[0-9]+$", _envFunktionen.ComputerInfos(ComputerInfo.PhysischeSpeicherGesamt))
        ' A value outside the enumeration yields an empty string.
        Assert.Equal("", _envFunktionen.ComputerInfos(CType(99, ComputerInfo)))
    End Sub

    ''' <summary>
    ''' Ein spät gebundener Client wie ein COM-Client: Die Klassen werden über ihre ProgId "DotNetTools.&lt;Klasse&gt;"
    ''' aus der geladenen DotNetTools.dll erzeugt.
    ''' </summary>
    <Fact>
    Sub ComClientErzeugtDieKlassenÜberIhreProgId()
        ' The assembly is loaded explicitly before CreateObject so that its classes can be found
        ' by ProgId.
        Reflection.Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DotNetTools.dll"))
        Dim objDatei As Object = CreateObject("DotNetTools.DateisystemFunktionen")
        Dim objEnvironment As Object = CreateObject("DotNetTools.EnvironmentFunktionen")
        Dim objDialog As Object = CreateObject("DotNetTools.DialogFunktionen")
        Dim objOrdnerDialog As Object = CreateObject("DotNetTools.OrdnerDialog")

        Assert.Equal(".txt", objDatei.ExtensionIsolieren("/tmp/brief.txt"))
        ' The late-bound call passes 0, which the assertion ties to ComputerName.
        Assert.Equal(Environment.MachineName, objEnvironment.ComputerInfos(0))
        Beantworten("Cancel")
        ' Calls on Object are resolved at run time, as a COM client would resolve them;
        ' Beantworten still has to come before the dialog call.
        Assert.Equal("", objDialog.OrdnerWählen("Ordner wählen:", ""))
        objOrdnerDialog.Meldetext = "Zielordner:"
        Assert.Equal("Zielordner:", objOrdnerDialog.Meldetext)
    End Sub
End Class
