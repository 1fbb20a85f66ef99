Imports Microsoft.VisualBasic
Imports System.Environment
Imports System.Windows.Forms
Imports System.ComponentModel


''' <summary>
''' Unterklasse von <see>DotNetTools</see> zum Anzeigen von Standard-Windows-Dialogelementen für die Dateiverwaltung.
''' </summary>
''' <include file="doc\HowTo.xml" path="HowTo/OrdnerWaehlen"/>
<ComClass(DialogFunktionen.ClassId, DialogFunktionen.InterfaceId, DialogFunktionen.EventsId)> _
Public Class DialogFunktionen

#Region "COM-GUIDs"
    ''' <summary>
    ''' These GUIDs are the COM identity of the class. Existing COM clients depend on them staying
    ''' the same.
    ''' </summary>
    Public Const ClassId As String = "e38f9ee6-bae7-47b4-b0a2-479ad93fa90a"
    Public Const InterfaceId As String = "2b8e51da-1a53-4123-a177-f94d0a7bae5b"
    Public Const EventsId As String = "d00ca394-c098-4f05-972a-2ca05badb4fe"
#End Region

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Anzeigen des Windows-Standard-Ordnerdialogs.
    ''' </summary>
    ''' <param name="Meldetext">Meldungstext im Dialogelement</param>
    ''' <param name="GewählterOrdner">Der "Ausgangsordner" für den Anwender.</param>
    ''' <returns>String, Ordnerpfad als Folge der Auswahl.</returns>
    Function OrdnerWählen(Optional ByVal Meldetext As String = "Bitte wählen Sie einen Ordner:", Optional ByVal GewählterOrdner As String = "") As String
        ' A new dialog per call means nothing carries over between calls. OrdnerDialog keeps its
        ' settings instead.
        Dim dlgOrdnerdialog As New FolderBrowserDialog
        Dim strErgebnis As String = ""

        With dlgOrdnerdialog
            .ShowNewFolderButton = True
            ' Browsing is limited to the tree below RootFolder, so GewählterOrdner must lie under
            ' the desktop to be preselected.
            .RootFolder = SpecialFolder.Desktop
            .SelectedPath = GewählterOrdner
            .Description = Meldetext
            ' Cancel leaves the result "", so callers detect cancellation by an empty string.
            If .ShowDialog() = DialogResult.OK Then strErgebnis = .SelectedPath
        End With
        Return strErgebnis
    End Function

    ''' <summary>
    ''' Zeigt den Standarddialog zum Öffnen an.
    ''' </summary>
    ''' <param name="GewählterOrdner">Stellt den initialen Ordner im Dialog dar.</param>
    ''' <param name="Filter"><c>Filter</c> definiert die anzuzeigenden Dateitypen.<br/>
    ''' Als Vorgabe sieht dies also zum Beispiel aus:<br/>
    ''' <c>"Alle Dateien (*.*)|*.*"</c>
    ''' <br/>Die erste Teilzeichenfolge bis zum "senkrechten Strichs" (Pipe) ist die Wortangabe für den zu filternden Typ,
    ''' die zweite Teilzeichenfolge danach, die auf ein Zeichen mit dem Wert 63 oder ASCII-Code 124 erfolgt, ist
    ''' der Datei-Filtertyp.<br/>
    ''' Beide Eigenschaften des <c>Filter</c> können im Dialogelement beliebig oft wiederholt werden
    ''' und müssen zusammen, in der oben beschriebenen Reihenfolge, stehen.<br/>
    ''' Solchermaßen folgen werden bei 
    ''' <c>"Alle Dateien (*.*)|*.*|Textdateien (*.txt)|*.txt|Audiodateien (*.mp3, *wma, *.wav)|*.mp3;*.wma;*.wav"</c>
    ''' alle Dateien, möglich Textdateien, MP3-Audio, Windows Mediadateien sowie WAV-dateien gelistet.
    ''' <c>Filter</c> sind dabei immer Kleinschreibungswirksam.</param>
    ''' <param name="AktiverFilter">Gibt an, welcher <c>Filter</c> im Dialog initial gewählt wird.<br/>
    ''' Wenn die gewünschten Dateitypen zum Abspeichern nicht in <c>Filter</c> aufgelistet sind, wird <c>AktiverFilter</c> auf 0 gesetzt.</param>
    ''' <returns>String, Dateipfad der als Reaktion auf die Aktion des Anwenders im Dialog gesetzt wird.</returns>
    ''' <remarks>
    ''' Die Funktion ist lediglich eine "Schalenfunktion" für das Standarddialogelement von Microsoft.
    ''' </remarks>
    Function DateiÖffnen(ByVal GewählterOrdner As String, ByVal Filter As String, Optional ByVal AktiverFilter As Integer = 1) As String
        Dim dlgOeffnen As New OpenFileDialog
        Dim strErgebnis As String = ""

        With dlgOeffnen
            .InitialDirectory = GewählterOrdner
            ' The filter must consist of pairs of description and pattern separated by "|". An odd
            ' number of parts makes the setter throw ArgumentException, which is not caught here.
            .Filter = Filter
            ' FilterIndex counts from 1. With "Alle Dateien (*.*)|*.*|Textdateien (*.txt)|*.txt",
            ' the value 2 preselects the text files.
            .FilterIndex = AktiverFilter
            ' RestoreDirectory puts the process's current directory back after the dialog.
            ' ProgrammStarten and relative paths in DateiKomprimieren rely on that directory.
            .RestoreDirectory = True
            If .ShowDialog = DialogResult.OK Then strErgebnis = .FileName
        End With
        Return strErgebnis
    End Function

    ''' <summary>
    ''' Zeigt den Dialog zum Speichern an.
    ''' </summary>
    ''' <param name="GewählterOrdner">Stellt den initialen Ordner im Dialog dar.</param>
    ''' <param name="Dateiname">Enthält den vorbelegten Namen der Datei.</param>
    ''' <param name="Filter"><c>Filter</c> definiert die anzuzeigenden Dateitypen.<br/>
    ''' Als Vorgabe sieht dies also zum Beispiel aus:<br/>
    ''' <c>"Alle Dateien (*.*)|*.*"</c>
    ''' <br/>Die erste Teilzeichenfolge bis zum "senkrechten Strichs" (Pipe) ist die Wortangabe für den zu filternden Typ,
    ''' die zweite Teilzeichenfolge danach, die auf ein Zeichen mit dem Wert 63 oder ASCII-Code 124 erfolgt, ist
    ''' der Datei-Filtertyp.<br/>
    ''' Beide Eigenschaften des <c>Filter</c> können im Dialogelement beliebig oft wiederholt werden
    ''' und müssen zusammen, in der oben beschriebenen Reihenfolge, stehen.<br/>
    ''' Solchermaßen folgen werden bei 
    ''' <c>"Alle Dateien (*.*)|*.*|Textdateien (*.txt)|*.txt|Audiodateien (*.mp3, *wma, *.wav)|*.mp3;*.wma;*.wav"</c>
    ''' alle Dateien, möglich Textdateien, MP3-Audio, Windows Mediadateien sowie WAV-dateien gelistet.
    ''' <c>Filter</c> sind dabei immer Kleinschreibungswirksam.</param>
    ''' <param name="AktiverFilter">Gibt an, welcher <c>Filter</c> im Dialog initial gewählt wird.<br/>
    ''' Wenn die gewünschten Dateitypen zum Abspeichern nicht in <c>Filter</c> aufgelistet sind, wird <c>AktiverFilter</c> auf 0 gesetzt.</param>
    ''' <returns>String, Dateipfad der als Reaktion auf die Aktion des Anwenders im Dialog gesetzt wird.</returns>
    Function DateiSpeichern(ByVal GewählterOrdner As String, ByVal Dateiname As String, ByVal Filter As String, Optional ByVal AktiverFilter As Integer = 1) As String
        Dim dlgSpeichern As New SaveFileDialog
        Dim strErgebnis As String = ""

        ' RestoreDirectory stays at its default here. The current directory may therefore move to
        ' the chosen folder, which affects later relative paths.
        With dlgSpeichern
            .InitialDirectory = GewählterOrdner
            .FileName = Dateiname
            .Filter = Filter
            .FilterIndex = AktiverFilter
            ' The prompt only asks about an existing file. The dialog writes nothing; it only
            ' returns the path.
            .OverwritePrompt = True
            ' If the user types a name without an extension, the extension of the active filter is
            ' appended.
            .AddExtension = True
            If .ShowDialog() = DialogResult.OK Then strErgebnis = .FileName
        End With
        Return strErgebnis
    End Function
End Class
