Imports Microsoft.VisualBasic
Imports System.IO
Imports System.IO.Path
Imports DotNetTools.GlobaleDeklarationen
Imports ICSharpCode.SharpZipLib.Zip
Imports System
Imports System.ComponentModel

''' <summary>
''' Unterklasse von <see>DotNetTools</see> zum Behandeln von Dateipfaden und Dateinamen sowie zum Komprimieren von Dateien.
''' </summary>
<ComClass(DateisystemFunktionen.ClassId, DateisystemFunktionen.InterfaceId, DateisystemFunktionen.EventsId)> _
Public Class DateisystemFunktionen

#Region "COM-GUIDs"
    ''' <summary>
    ''' The ComClass attribute registers the class, interface and events under these GUIDs. COM
    ''' clients built against them stop working if they change.
    ''' </summary>
    Public Const ClassId As String = "b419adec-eb02-45d2-9539-0559a0dc8cec"
    Public Const InterfaceId As String = "b76afde9-f667-4e15-b1c4-bd9b700bf481"
    Public Const EventsId As String = "72c1b73b-746c-4a5e-a3e0-bb4798e73ac2"
#End Region

    ''' <summary>
    ''' COM clients can only create the class through a public parameterless constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Zum angegeben Pfadnamen gehörenden Ordnerpfad zurückgeben.
    ''' Enthält der Pfadname keinen Dateinamen, so wird der Ordner selbst zurückgegeben.
    ''' Enthält der angegebene Pfadname keinen Ordner, so wird ein leerer String zurückgegeben.
    ''' </summary>
    Function PfadIsolieren(ByVal Pfadname As String) As String
        Return GetDirectoryName(Pfadname)
    End Function


    ''' <summary>
    ''' Zum angegeben Pfadnamen gehörenden Dateinamen zurückgeben. Enthält der angegebene Pfadname keinen Dateinamen, so wird ein leerer String zurückgegeben.
    ''' </summary>
    Function DateinamenIsolieren(ByVal Pfadname As String) As String
        ' Returns the text after the last separator, so "C:\home\" gives "".
        Return GetFileName(Pfadname)
    End Function


    ''' <summary>
    ''' Zum angegeben Pfadnamen gehörenden Dateinamen ohne die Dateinamenerweiterung zurückgeben. Enthält der angegebene Pfadname keinen Dateinamen, so wird ein leerer String zurückgegeben.
    ''' </summary>
    ''' <remarks>Ein Dateiname kann nur dann keine Extension haben, wenn dieser nicht angegeben wurde.</remarks>
    ''' <howtoremarks>
    ''' <para>
    ''' <example>Der folgende Code zeigt die Verwendung in der MSGBox an:
    ''' <br/> <code>
    ''' Dim PfadName As String = "C:\home\user\textdokument.doc" ' Diese Zeile nicht in Ihr Programm übernehmen!'<br/>
    ''' MsgBox(DateinamenOhneExtensionIsolieren(PfadName))<br/>
    ''' ' Die folgende Zeile würde 'C:\home\user' in der MsgBox anzeigen.<br/>
    ''' MsgBox(PfadIsolieren(PfadName))<br/>
    ''' </code><br/> 
    ''' In der MSGBox wird nun "textdokument" angezeigt.
    ''' </example>
    ''' </para>
    ''' </howtoremarks>
    Function DateinamenOhneExtensionIsolieren(ByVal Pfadname As String) As String
        ' Only the last extension is stripped: "archiv.tar.gz" gives "archiv.tar".
        Return GetFileNameWithoutExtension(Pfadname)
    End Function


    ''' <summary>
    ''' Die zum angegeben Pfadnamen gehörende Dateinamenerweiterung zurückgeben. Enthält der angegebene Pfadname keine Extension, so wird ein leerer String zurückgegeben.
    ''' </summary>
    ''' <remarks>Ein Dateiname kann nur dann keine Extension haben, wenn diese nicht angegeben wurde.</remarks>
    ''' <howtoremarks>
    ''' <para>
    ''' <example>Der folgende Code zeigt die Verwendung in der MSGBox an:
    ''' <br/> <code>
    ''' Dim PfadName As String = "C:\home\user\textdokument.doc" ' Diese Zeile nicht in Ihr Programm übernehmen!'<br/>
    ''' MsgBox(ExtensionIsolieren(PfadName))<br/>
    ''' </code><br/> 
    ''' In der MSGBox wird nun ".doc" angezeigt.
    ''' </example>
    ''' </para>
    ''' </howtoremarks>
    Function ExtensionIsolieren(ByVal Pfadname As String) As String
        ' The result includes the dot, and only the last extension counts: "archiv.tar.gz" gives
        ' ".gz". A name without a dot gives "".
        Return GetExtension(Pfadname)
    End Function

    ''' <summary>
    ''' Die in Pfadname angegebene WAV-Datei wiedergeben.
    ''' </summary>
    ''' <param name="Pfadname">Pfad der Datei, die wiedergegeben werden soll.</param>
    ''' <param name="Warten"><c>Warten = True</c> bewirkt, daß die Funktion erst zurückkehrt, wenn die Wiedergabe der WAV-Datei beendet wurde.</param>
    Sub WAVDateiWiedergeben(ByVal Pfadname As String, Optional ByVal Warten As Boolean = False)
        ' WaitToComplete blocks the calling thread until the sound ends. Background returns at
        ' once, and the next Play call stops a sound that is still playing.
        If Warten Then
            My.Computer.Audio.Play(Pfadname, AudioPlayMode.WaitToComplete)
        Else
            My.Computer.Audio.Play(Pfadname, AudioPlayMode.Background)
        End If
    End Sub

    ''' <summary>
    ''' Versucht die angegebene Datei zu öffnen.
    ''' </summary>
    ''' <param name="Pfadname">Pfad der zu öffnenden Datei</param>
    ''' <returns>True, wenn Datei geöffnet werden kann, False bei Fehler.</returns>
    ''' <include file="doc\HowTo.xml" path="HowTo/Datei_oeffnen"/>
    Function Öffnen(ByVal Pfadname As String) As Boolean
        Dim blnErgebnis As Boolean

        blnErgebnis = True
        ' The whole outcome is reduced to True or False. A missing file and a file type without an
        ' associated program both give False, with no detail.
        Try
            ' Process.Start with a bare path goes through the shell, so documents open in their
            ' associated program. ProgrammStarten needs an executable instead.
            Process.Start(Pfadname)
        Catch e As Exception
            blnErgebnis = False
        End Try
        Return blnErgebnis
    End Function

    ''' <summary>
    ''' Startet ein Programm und übergibt ggf. eine Datei an dasselbe.
    ''' </summary>
    ''' <param name="ProgrammPfadname">Pfadname des zu startenden Programmes.</param>
    ''' <param name="DateiPfadname">Pfadname der Datei, die an das Programm übergeben werden soll. Bleibt dieses Feld leer, wird auch keine Datei übergeben.</param>
    ''' <param name="Warten"><c>Warten = True</c> bewirkt, daß die Funktion solange wartet, bis das gestartete Programm beendet wird.</param>
    ''' <returns>Boolean True, wenn das Programm erfolgreich gestartet werden konnte.</returns>
    ''' <remarks>Das gestartete Programm wird im eigenen Speicher-Task ausgeführt und beeinträchtigt das aufrufende Programm nicht.</remarks>
    ''' <include file="doc\HowTo.xml" path="HowTo/Programm_starten"/>
    Function ProgrammStarten(ByVal ProgrammPfadname As String, Optional ByVal DateiPfadname As String = "", Optional ByVal Warten As Boolean = False) As Boolean
        Dim stiStart As New ProcessStartInfo
        Dim prcProzess As Process
        Dim blnErgebnis As Boolean = True

        With stiStart
            ' Without the shell, FileName must name an executable. Passing a document here fails
            ' and the function returns False.
            .UseShellExecute = False
            .CreateNoWindow = False
            .FileName = ProgrammPfadname
            .WindowStyle = ProcessWindowStyle.Normal
            ' The child starts in the caller's current directory as it is at call time. That
            ' directory is not the program's folder, and file dialogs can change it.
            .WorkingDirectory = CurDir()
            ' The string is passed unchanged as the command line. A path with spaces must already
            ' be quoted by the caller. Both "" and Nothing count as empty here, so no argument is
            ' passed.
            If DateiPfadname <> Nothing Then .Arguments = DateiPfadname
        End With
        Try
            prcProzess = Process.Start(stiStart)
            ' With Warten the call blocks until the started program exits. A start failure
            ' anywhere in the Try gives False.
            If Warten Then prcProzess.WaitForExit()
        Catch e As Exception
            blnErgebnis = False
        End Try
        Return blnErgebnis
    End Function

    ''' <summary>
    ''' Erzeugt eine ZIP-Datei mit Deflate-Kompression
    ''' im Verzeichnis, das im Parameter ZipDatei angegeben wurde. Wenn ein relativer Pfad übergeben wird,
    ''' wird die Komprimierdatei im aktuellen Verzeichnis erstellt.
    ''' </summary>
    ''' <param name="Quelldatei">Zu komprimierende Datei.</param>
    ''' <param name="ZipDatei">Dateiname der ZIP-Datei. Die Dateinamenerweiterung sollte ".ZIP" sein.</param>
    ''' <param name="WarnenWennVorhanden">Legt fest, ob der Anwender beim Speichern des Ergebnisses gewarnt wird, falls die Datei bereits existiert.</param>
    ''' <returns>Boolean Wert True, wenn die Komprimierung stattfinden konnte.</returns>
    ''' <include file="doc\HowTo.xml" path="HowTo/Datei_komprimieren"/>
    Function DateiKomprimieren(ByVal Quelldatei As String, ByVal ZipDatei As String, Optional ByVal WarnenWennVorhanden As Boolean = True) As Boolean
        Dim blnAbbruch As Boolean = False, blnErgebnis As Boolean = False
        ' The user is only asked when the file exists and WarnenWennVorhanden is True. Otherwise
        ' File.Create overwrites an existing archive without asking.
        If File.Exists(ZipDatei) AndAlso WarnenWennVorhanden Then
            ' Only Yes continues, and the default button is No. No, Cancel or closing the box
            ' skips compression, and the function returns False.
            If MessageBox.Show("Die Datei " & ZipDatei & " existiert bereits." & ControlChars.Cr & "Möchten Sie sie überschreiben?", GlobaleDeklarationen.APPNAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then blnAbbruch = True
        End If
        If Not blnAbbruch Then
            Try
                ' The whole source file is read into memory before the archive is created, so a
                ' missing or unreadable source leaves an existing archive untouched. An empty file
                ' gives a zero-length array and an empty entry. Files longer than Integer.MaxValue
                ' bytes make CInt throw, and the Catch below reports it; Using closes the file.
                Dim abyBufferData() As Byte
                Using strmQuelldatei As FileStream = File.OpenRead(Quelldatei)
                    ReDim abyBufferData(CInt(strmQuelldatei.Length) - 1)
                    strmQuelldatei.Read(abyBufferData, 0, abyBufferData.Length)
                End Using
                Dim zipDatenstrom As New ZipOutputStream(File.Create(ZipDatei))
                With zipDatenstrom
                    'Festlegen der Deflater-Einstellungen; 5 ist das Optimum zwischen Zeit und Rechenaufwand
                    .SetLevel(5)
                    Dim fiQuelldatei As New FileInfo(Quelldatei)
                    ' Only the file name is stored, without folders, so the archive holds one
                    ' entry at its root.
                    Dim zipEintrag As New ZipEntry(fiQuelldatei.Name)
                    .PutNextEntry(zipEintrag)
                    .Write(abyBufferData, 0, abyBufferData.Length)
                    ' Finish writes the ZIP central directory. Close then also closes the file
                    ' opened by File.Create.
                    .Finish()
                    .Close()
                    blnErgebnis = True
                End With
            Catch e As Exception
                ' Errors go to the user as a message box rather than to the caller. The caller
                ' only sees False.
                MessageBox.Show(Err.Description, APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                blnErgebnis = False
            End Try
        End If
        Return blnErgebnis
    End Function
End Class
