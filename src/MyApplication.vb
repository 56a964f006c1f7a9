Namespace My

    ' The Visual Basic application framework starts the program with FrmMain as its main form.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.OutlookKontakteExporter.FrmMain
        End Sub

    End Class

End Namespace
