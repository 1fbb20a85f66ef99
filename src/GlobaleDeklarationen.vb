Imports ICSharpCode.SharpZipLib.Zip
Imports Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms
Imports ICSharpCode.SharpZipLib.Checksums


''' <summary>
''' Global gültige Konstanten.
''' </summary>
Module GlobaleDeklarationen
    ''' <summary>
    ''' Caption of the message boxes that DateiKomprimieren shows.
    ''' </summary>
    Public Const APPNAME As String = "DotNetTools"
End Module
