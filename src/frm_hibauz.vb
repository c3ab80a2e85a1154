''' <summary>
''' Message window whose TextBox1 text the test helper records before closing it.
''' </summary>
Public Class frm_hibauz

End Class
