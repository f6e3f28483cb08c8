Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.SensorDataProcessor.Frm_Chart
        End Sub
    End Class
End Namespace
