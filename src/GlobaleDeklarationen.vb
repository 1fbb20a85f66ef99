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

''' <summary>
''' Systemordner, deren Pfad <c>EnvironmentFunktionen.SystemordnerPfadErmitteln</c> ermittelt. Die Werte entsprechen denen von System.Environment.SpecialFolder.
''' </summary>
Public Enum SystemOrdner As Integer
    ''' <summary>
    ''' Each member copies its number from Environment.SpecialFolder, so a value converts to that
    ''' enum by a plain cast; for example, CType(SystemOrdner.Desktop, Environment.SpecialFolder)
    ''' yields SpecialFolder.Desktop. Changing a value here breaks that match.
    ''' </summary>
    Desktop = Environment.SpecialFolder.Desktop
    ''' <summary>
    ''' Programs is the Start menu's programs folder, not the program files directory, which is
    ''' Programmdateien below.
    ''' </summary>
    Programme = Environment.SpecialFolder.Programs
    EigeneDateien = Environment.SpecialFolder.Personal
    Favoriten = Environment.SpecialFolder.Favorites
    Autostart = Environment.SpecialFolder.Startup
    ZuletztVerwendet = Environment.SpecialFolder.Recent
    SendenAn = Environment.SpecialFolder.SendTo
    Startmenü = Environment.SpecialFolder.StartMenu
    EigeneMusik = Environment.SpecialFolder.MyMusic
    Desktopverzeichnis = Environment.SpecialFolder.DesktopDirectory
    Arbeitsplatz = Environment.SpecialFolder.MyComputer
    Vorlagen = Environment.SpecialFolder.Templates
    Anwendungsdaten = Environment.SpecialFolder.ApplicationData
    LokaleAnwendungsdaten = Environment.SpecialFolder.LocalApplicationData
    Internetcache = Environment.SpecialFolder.InternetCache
    Cookies = Environment.SpecialFolder.Cookies
    Verlauf = Environment.SpecialFolder.History
    GemeinsameAnwendungsdaten = Environment.SpecialFolder.CommonApplicationData
    System = Environment.SpecialFolder.System
    ''' <summary>
    ''' ProgramFiles and CommonProgramFiles on the next line are distinct folders; the second holds
    ''' components shared between applications.
    ''' </summary>
    Programmdateien = Environment.SpecialFolder.ProgramFiles
    EigeneBilder = Environment.SpecialFolder.MyPictures
    GemeinsameProgrammdateien = Environment.SpecialFolder.CommonProgramFiles
End Enum

''' <summary>
''' Angaben über den Computer, die <c>EnvironmentFunktionen.ComputerInfos</c> zurückgibt.
''' </summary>
Public Enum ComputerInfo As Integer
    ''' <summary>
    ''' With no explicit values, the members count from zero in declaration order, ComputerName = 0
    ''' through VirtuellerSpeicherGesamt = 8, so inserting a member shifts every later value.
    ''' </summary>
    ComputerName
    BenutzerName
    BetriebssystemVersion
    BetriebssystemPlattform
    BetriebssystemBuildNummer
    VerfügbarerPhysischeSpeicher
    PhysischeSpeicherGesamt
    VerfügbarerVirtuellerSpeicher
    ''' <summary>
    ''' New members added after this one keep all existing numbers unchanged.
    ''' </summary>
    VirtuellerSpeicherGesamt
End Enum
