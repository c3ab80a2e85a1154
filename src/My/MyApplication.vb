Namespace My

Partial Friend Class MyApplication
    ''' <summary>
    ''' The application framework calls this at startup to pick the main form.
    ''' </summary>
    Protected Overrides Sub OnCreateMainForm()
        ' Referring to Form1 by type name uses its default instance.
        Me.MainForm = Global.nav_adohatosagi_ellenorzesi_adatszolgaltatas.Form1
    End Sub
End Class
End Namespace
