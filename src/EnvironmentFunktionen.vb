Imports System.Environment

''' <summary>
''' COM-visible class for registry access and for system folder and computer information.
''' </summary>
<ComClass(EnvironmentFunktionen.ClassId, EnvironmentFunktionen.InterfaceId, EnvironmentFunktionen.EventsId)> _
Public Class EnvironmentFunktionen

#Region "COM-GUIDs"
    ''' <summary>
    ''' These GUIDs are the COM identity of the class. Existing COM clients depend on them staying
    ''' the same.
    ''' </summary>
    Public Const ClassId As String = "68f67476-34b5-4aa3-a0b9-0d81fd35ca06"
    Public Const InterfaceId As String = "6808e371-5253-4777-8c39-2a46f45b5716"
    Public Const EventsId As String = "250a9952-64b6-4407-b11c-00454f6a2ba0"
#End Region

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' RegistryWertLesen. Liest einen Wert aus der Registry mit dem angegebenen Namen aus, der unter dem spezifizierten Schlüssel liegt. Ist der Schlüssel oder der Wert nicht vorhanden
    ''' wird der angegebene Vorgabewert zurückgegeben.
    ''' </summary>
    ''' <param name="Schlüsselname">Bezeichnender String des Schlüssels, der bearbeitet werden soll.</param>
    ''' <param name="Wertname">Namenszeichenfolge des zu bearbeitenden Wertes.</param>
    ''' <param name="Vorgabewert">Wert, der zurückgegeben werden soll, wenn der Schlüssel oder Wert nicht existiert.</param>
    ''' <returns>Object ein Objekt, wenn der Schlüssel und der Wert existieren. Ist das nicht der Fall wird der Vorgabewert zurückgegeben.</returns>
    ''' <remarks>
    ''' RegistryWertLesen liest einen Wert aus der Registry, der unter dem Schlüsselname mit dem Namen Wertname steht und gibt den Wert zurück. 
    ''' Ist der Wert nicht vorhanden, so wird der unter Vorgabe definierte Wert zurückgegeben.
    ''' </remarks>
    ''' <howtoremarks>
    ''' <para>
    '''  <example>
    ''' Der folgende Code liest den Wert mit dem Namen Windows XP Installer aus dem Schlüssel HKEY_LOCAL_MACHINE\SOFTWARE\MeineFirma\ ein.
    ''' Dim wert As Object 
    ''' wert = MeineFunktionen.RegistryWertLesen("HKEY_LOCAL_MACHINE\SOFTWARE\MeineFirma\", "Windows XP Installer", "")
    ''' Äquivalent dazu ist folgender Code:
    ''' Dim wert As Object
    ''' wert = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\MeineFirma\", "Windows XP Installer", "")
    ''' </example>
    ''' </para>
    ''' </howtoremarks>
    Function RegistryWertLesen(ByVal Schlüsselname As String, ByVal Wertname As String, ByVal Vorgabewert As String) As Object
        ' The key name must begin with a full hive name such as "HKEY_CURRENT_USER". An unknown
        ' hive throws ArgumentException. If the key is missing the result is Nothing, not
        ' Vorgabewert; Vorgabewert only replaces a missing value.
        Return My.Computer.Registry.GetValue(Schlüsselname, Wertname, Vorgabewert)
    End Function


    ''' <summary>
    ''' Ersetzt den Namen eines vorhandenen Registrierungsschlüsselwerts oder erstellt einen neuen Namen und Wert.
    ''' </summary>
    ''' <param name="Schlüsselname">Bezeichnender String des Schlüssels, der bearbeitet werden soll.</param>
    ''' <param name="Wertname">Namenszeichenfolge des zu bearbeitenden Wertes.</param>
    ''' <param name="Wert">Outputobjekt mit dem Wert der in der Registry abgelegt werden soll.</param>
    ''' <returns>Boolean True, wenn erfolgreich ansonsten False.</returns>
    ''' <remarks>
    ''' RegistryWertSchreiben ersetzt den Wertnamen eines vorhandenen Registrierungsschlüsselwertes oder erzeugt einen neuen Wertnamen falls noch keiner existiert.
    ''' Wird der Funktion ein gänzlich nicht vorhandener Hive-Schlüssel übergeben, wird eine Ausnahme ausgelöst.
    ''' </remarks>
    ''' <howtoremarks>
    ''' <para>
    '''  <example>
    ''' Der folgende Code legt den Wert mit dem Namen Windows XP Installer im Schlüssel HKEY_LOCAL_MACHINE\SOFTWARE\MeineFirma\ an.
    ''' Dim meineFunktionen As New DotNetTools.EnvironmentFunktionen  
    ''' meineFunktionen.RegistryWertSchreiben("HKEY_LOCAL_MACHINE\SOFTWARE\MeineFirma\", "Windows XP Installer", "Datenbankinhalt")
    ''' 
    ''' Äquivalent dazu ist folgender Code:
    ''' My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\MeineFirma\", "Windows XP Installer", "Datenbankinhalt")
    ''' </example>
    ''' </para>
    ''' </howtoremarks>
    Function RegistryWertSchreiben(ByVal Schlüsselname As String, ByVal Wertname As String, ByVal Wert As Object) As Boolean
        ' SetValue creates missing subkeys. The registry type follows the type of Wert: a String
        ' becomes REG_SZ and an Integer becomes REG_DWORD. Access errors throw instead of
        ' returning False.
        My.Computer.Registry.SetValue(Schlüsselname, Wertname, Wert)
        ' Success is judged by reading the value back and comparing it with Wert; arrays
        ' (REG_BINARY, REG_MULTI_SZ) element by element.
        Dim objGelesen As Object = My.Computer.Registry.GetValue(Schlüsselname, Wertname, "")
        If TypeOf Wert Is Array Then Return TypeOf objGelesen Is Array AndAlso CType(objGelesen, Array).Cast(Of Object)().SequenceEqual(CType(Wert, Array).Cast(Of Object)())
        Return (objGelesen = Wert)
    End Function

    ''' <summary>
    ''' Systemordner aus der Umgebungsvariable ermitteln und zurückgeben.
    ''' </summary>
    ''' <param name="OrdnerBezeichnung">System.Environment.SpecialFolder enthält eine Auflistung von Ordnernamen, anhand derer der Systemordnerpfad gebildet wird.</param>
    ''' <returns>String enthält den Pfadnamen entsprechend der Angabe im Parameter.</returns>
    ''' <remarks>Die ganzzahligen Werte sind vom Typ Int32.</remarks>
    Function SystemordnerPfadErmitteln(ByVal OrdnerBezeichnung As SystemOrdner) As String
        ' The SystemOrdner value is passed straight to GetFolderPath, so its numbers must match
        ' Environment.SpecialFolder. A folder that does not exist on the machine gives "".
        Return GetFolderPath(OrdnerBezeichnung)
    End Function

    ''' <summary>
    ''' Liefert die Computerinfo gemäß des Bezeichners im Parameter zurück.
    ''' </summary>
    ''' <param name="InfoBezeichner">Enthält den zur zurückgebenden Info zugeordneten Info Wert.</param>
    ''' <returns>Wert, der der angegebenen Info entspricht.</returns>
    Function ComputerInfos(ByVal InfoBezeichner As ComputerInfo) As String
        Dim strErgebnis As String = ""

        ' An identifier not listed below leaves the result "".
        Select Case InfoBezeichner
            Case ComputerInfo.ComputerName
                strErgebnis = My.Computer.Name
            Case ComputerInfo.BenutzerName
                ' The user name comes from the Explorer registry value, not from the process
                ' environment. A missing value gives "".
                strErgebnis = RegistryWertLesen("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer", "Logon User Name", "")
            Case ComputerInfo.BetriebssystemVersion
                strErgebnis = My.Computer.Info.OSFullName
            Case ComputerInfo.BetriebssystemPlattform
                strErgebnis = My.Computer.Info.OSPlatform
            Case ComputerInfo.BetriebssystemBuildNummer
                ' OSVersion is the full version string, for example "5.1.2600.0", not just the
                ' build number.
                strErgebnis = My.Computer.Info.OSVersion
            Case ComputerInfo.VerfügbarerPhysischeSpeicher
                ' Memory sizes are in bytes and are returned as plain digits.
                strErgebnis = CStr(My.Computer.Info.AvailablePhysicalMemory)
            Case ComputerInfo.PhysischeSpeicherGesamt
                strErgebnis = CStr(My.Computer.Info.TotalPhysicalMemory)
            Case ComputerInfo.VerfügbarerVirtuellerSpeicher
                strErgebnis = CStr(My.Computer.Info.AvailableVirtualMemory)
            Case ComputerInfo.VirtuellerSpeicherGesamt
                strErgebnis = CStr(My.Computer.Info.TotalVirtualMemory)
        End Select
        Return strErgebnis
    End Function
End Class
