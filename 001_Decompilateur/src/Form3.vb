''' <summary>
''' Shows a web page in an embedded browser; set myurl before the form loads, since navigation
''' happens only once, in Form3_Load.
''' </summary>
Public Class Form3
    Private url As String
    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' VB treats Nothing as equal to "", so an unset url also gets the fixed default.
        If url = "" Then
            url = "http://decompilateur.elrador.fr"
        End If
        Try
            WebBrowser1.Navigate(New Uri(url))
        Catch ex As Exception
            MessageBox.Show("Access Failed" & vbCrLf & ex.Message)
        End Try
    End Sub
    Public Property myurl() As String
        Get
            Return url
        End Get
        Set(ByVal value As String)
            url = value
        End Set
    End Property
End Class
