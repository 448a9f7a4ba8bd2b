' Chooses the startup window from the first command-line argument and reports any unhandled
' exception before the application exits. At startup, each of the three recognised switches builds
' a Form3 sized to the whole screen and centred, gives it the logo icon, puts the same web address
' in its myurl and its title, and makes it the main form. No argument, or an unrecognised one,
' leaves MainForm unchanged. On a crash, the message, stack trace and exception data are copied to
' the clipboard and shown in a critical dialog, then the application ends.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            ' Only the first argument is inspected; any later arguments are ignored.
            If My.Application.CommandLineArgs.Count > 0 Then
                Dim frm_support, frm_forums, frm_news As Global.Decompilateur.Form3
                If My.Application.CommandLineArgs(0) = "-support" Then
                    frm_support = New Global.Decompilateur.Form3
                    My.Application.MainForm = frm_support
                    frm_support.Icon = My.Resources.logo_decompilateur
                    frm_support.Size = My.Computer.Screen.Bounds.Size
                    frm_support.StartPosition = FormStartPosition.CenterScreen
                    frm_support.myurl = "http://decompilateur.editeur.example"
                    frm_support.Text = "http://decompilateur.editeur.example"
                ElseIf My.Application.CommandLineArgs(0) = "-forums" Then
                    frm_forums = New Global.Decompilateur.Form3
                    My.Application.MainForm = frm_forums
                    frm_forums.Icon = My.Resources.logo_decompilateur
                    frm_forums.Size = My.Computer.Screen.Bounds.Size
                    frm_forums.StartPosition = FormStartPosition.CenterScreen
                    frm_forums.myurl = "http://forums.editeur.example"
                    frm_forums.Text = "http://forums.editeur.example"
                ElseIf My.Application.CommandLineArgs(0) = "-news" Then
                    frm_news = New Global.Decompilateur.Form3
                    frm_news.Icon = My.Resources.logo_decompilateur
                    frm_news.Size = My.Computer.Screen.Bounds.Size
                    frm_news.StartPosition = FormStartPosition.CenterScreen
                    ' MainForm is assigned after the appearance properties here, unlike the other
                    ' two branches, but the result is the same because every property is set
                    ' before Startup returns.
                    My.Application.MainForm = frm_news
                    frm_news.myurl = "http://news.editeur.example"
                    frm_news.Text = "http://news.editeur.example"
                End If
            End If
        End Sub

        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            ' Each entry of the exception's Data dictionary becomes one "key : value" line, joined
            ' with CRLF; an empty Data collection gives an empty string, so that section of the
            ' report is blank.
            Dim datas As String = String.Join(vbCrLf, From key As Object In e.Exception.Data.Keys Select key & " : " & e.Exception.Data(key))
            My.Computer.Clipboard.SetText("Données du crash : " & vbCrLf & vbCrLf & " Message :" & e.Exception.Message & vbCrLf & vbCrLf & "stacktrace :" & vbCrLf & e.Exception.StackTrace & vbCrLf & vbCrLf & "Exception data :" & vbCrLf & datas)
            MsgBox("Decompilateur crashed." & vbCrLf & "Editeur apologize for whole disagrements." & vbCrLf & "Please contact us :" & vbCrLf & "Web site : www.editeur.example" & vbCrLf & "mail : support@editeur.example" & vbCrLf & vbCrLf & "Crash datas (copied in your clipboard) : " & vbCrLf & vbCrLf & " Message :" & e.Exception.Message & vbCrLf & vbCrLf & "stacktrace :" & vbCrLf & e.Exception.StackTrace & vbCrLf & vbCrLf & "Exception data :" & vbCrLf & datas, MsgBoxStyle.Critical, "Crash !")
            ' Ends the application once the dialog is closed instead of letting it keep running in
            ' an unknown state.
            e.ExitApplication = True
        End Sub

    End Class

End Namespace
