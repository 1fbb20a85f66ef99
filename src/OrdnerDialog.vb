Imports System.Windows.Forms
Imports System.Environment
Imports System.ComponentModel


''' <summary>
''' Unterklasse von <see>DotNetTools</see> zum Anzeigen eines Standard-Windows-Ordnerdialogs.
''' </summary>
<ComClass(OrdnerDialog.ClassId, OrdnerDialog.InterfaceId, OrdnerDialog.EventsId)> _
Public Class OrdnerDialog

#Region "COM-GUIDs"
    ''' <summary>
    ''' These GUIDs are the COM identity of the class. Existing COM clients depend on them staying
    ''' the same.
    ''' </summary>
    Public Const ClassId As String = "bad103e7-2f30-4046-bac4-ac98fdbf2d44"
    Public Const InterfaceId As String = "9468f182-6255-4a2a-ba2d-04e4e0e72ca2"
    Public Const EventsId As String = "52806700-d4a6-4823-bb03-dba729cab64f"
#End Region

    ''' <summary>
    ''' Verweis auf den Ordnerdialog.
    ''' </summary>
    Private _dlgFolderBrowser As New FolderBrowserDialog

    ''' <summary>
    ''' Initialisieren des Dialoges
    ''' </summary>
    Sub New()
        ' The one dialog lives as long as the object, so settings made here and through the
        ' properties apply to every DialogAnzeigen call.
        With _dlgFolderBrowser
            .ShowNewFolderButton = True
            .RootFolder = SpecialFolder.Desktop
        End With
    End Sub

    ''' <summary>
    ''' Setzt alle Eigenschaften des Ordnerdialogs auf ihre Vorgabewerte zurück.
    ''' </summary>
    Sub Zurücksetzen()
        ' Reset also clears Meldetext and GewählterOrdner, not just the settings from New.
        _dlgFolderBrowser.Reset()
    End Sub

    ''' <summary>
    ''' Meldungstext, um anzugeben, warum der Anwender aufgefordert wird, einen Ordner auszuwählen.
    ''' </summary>
    ''' <value>String, Meldungstext. Dieser sollte den Anwender zum Platzieren des Fensters oder Formulars bewegen, um den zugrunde liegenden Text in keinem Teil zu verdecken.</value>
    ''' <returns>Meldungstext im Dialogelement</returns>
    Property Meldetext() As String
        Get
            Return _dlgFolderBrowser.Description
        End Get
        Set(ByVal Value As String)
            _dlgFolderBrowser.Description = Value
        End Set
    End Property

    ''' <summary>
    ''' Gewählter Ordner.
    ''' </summary>
    ''' <value>String, Ordner als Folge der Auswahl.</value>
    Property GewählterOrdner() As String
        Get
            ' After OK this holds the chosen folder. After Cancel it keeps the previous value, so
            ' callers must check the return of DialogAnzeigen.
            Return (_dlgFolderBrowser.SelectedPath)
        End Get
        Set(ByVal Value As String)
            _dlgFolderBrowser.SelectedPath = Value
        End Set
    End Property

    ''' <summary>
    ''' Anzeigen des Standard-Windows-Ordnerdialogs.
    ''' </summary>
    ''' <returns>Integer, Returnwert des auszuwertenden Elementes</returns>
    Function DialogAnzeigen() As Integer
        ' The DialogResult is returned as an Integer for COM clients: 1 means OK and 2 means
        ' Cancel.
        Return (_dlgFolderBrowser.ShowDialog())
    End Function
End Class
