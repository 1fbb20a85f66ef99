' Die Dialoge laufen alle auf demselben Bildschirm und werden über Application.OpenForms gefunden.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Hilfen der Tests: Ordner anlegen und Dialoge beantworten.
''' </summary>
Module TestHelfer
    ''' <summary>
    ''' Beantwortet den nächsten Dialog oder die nächste MessageBox: Ein Timer, der vor dem Aufruf gestartet wird,
    ''' findet das offene Formular, trägt ggf. einen Dateinamen ein und klickt die Schaltfläche mit der angegebenen Beschriftung.
    ''' </summary>
    Sub Beantworten(ByVal Schaltfläche As String, Optional ByVal Dateiname As String = Nothing)
        Dim tmrWarten As New Timer With {.Interval = 200}
        AddHandler tmrWarten.Tick,
            Sub()
                If Application.OpenForms.Count = 0 Then Return
                tmrWarten.Stop()
                Dim frmDialog As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                If Dateiname IsNot Nothing Then frmDialog.Controls.OfType(Of ComboBox)().Last(Function(c) c.GetType() Is GetType(ComboBox)).Text = Dateiname
                frmDialog.Controls.OfType(Of Button)().First(Function(b) b.Text = Schaltfläche).PerformClick()
            End Sub
        tmrWarten.Start()
    End Sub

    ''' <summary>
    ''' Legt einen neuen, leeren Ordner unter dem temporären Ordner an.
    ''' </summary>
    Function TestOrdner() As String
        Dim strOrdner As String = Path.Combine(Path.GetTempPath(), "DotNetToolsTest-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strOrdner)
        Return strOrdner
    End Function

    ''' <summary>
    ''' Schreibt ein Shell-Skript und setzt sein Ausführungsrecht.
    ''' </summary>
    Function SkriptAnlegen(ByVal Pfadname As String, ByVal Inhalt As String) As String
        File.WriteAllText(Pfadname, "#!/bin/sh" & vbLf & Inhalt & vbLf)
        Process.Start("chmod", "+x """ & Pfadname & """").WaitForExit()
        Return Pfadname
    End Function
End Module
