Imports System.Runtime

Namespace update
Public Class fromweb

    ''' <summary>
    ''' met à jour un fichier via une sauvegarde de l'ancuen et son remplacement par un nouveau
    ''' </summary>
    ''' <param name="url">chemin du fichier sur la toile</param>
    ''' <param name="local">liaison vers le fichier local à remplacer</param>
    ''' <returns>retourne ok si tout c'est bien passe, error & cadre rouge + message en cas d'erreur</returns>
    Public Shared Function file(ByVal url As String, ByVal local As String) As String

        'création de la sauvergarde
        Dim sauvegarde As Boolean = IO.File.Exists(local)
        If sauvegarde Then  'on teste si le fichier existe
            If IO.File.Exists(local & ".old") Then  'et si un .old existe, on le supprime
                Try
                    IO.File.Delete(local & ".old")
                Catch ex As Exception
                    MsgBox("Unable to delete old saved file. Abording update" & vbCrLf & vbCrLf & "Error : " & vbCrLf & ex.Message, _
                           MsgBoxStyle.Critical, "Critical error")
                    Return "error" 'on quitte la fonction avec une erreur
                End Try
            End If
            Try
                IO.File.Copy(local, local & ".old")  'on sauvegarde
            Catch ex As Exception
                MsgBox("Unable to copy old file. Abording update" & vbCrLf & vbCrLf & "Error : " & vbCrLf & ex.Message, _
                       MsgBoxStyle.Critical, "Critical error")
                Return "error" 'on quitte la fonction avec une erreur
            End Try
            Try
                IO.File.Delete(local)  'on supprime alors le fichier actuel
            Catch ex As Exception
                MsgBox("Unable to delete old file. Abording update" & vbCrLf & vbCrLf & "Error : " & vbCrLf & ex.Message, _
                       MsgBoxStyle.Critical, "Critical error")
                Return "error" 'on quitte la fonction avec une erreur
            End Try
        End If

        'fonction de téléchargement du fichier
        Dim url_file As Uri
        Try
            url_file = New Uri(url)
            My.Computer.Network.DownloadFile(url_file, local, "", "", False, 25000, False, FileIO.UICancelOption.ThrowException)  'téléchargement du fichier
        Catch ex As Exception
            If sauvegarde Then IO.File.Copy(local & ".old", local, True) 'on remet le fichier sauvegardé
            MsgBox("Update cancelled." & vbCrLf & vbCrLf & "Error : " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Information")
            Return "error" 'on quitte la fonction avec une erreur
        End Try
        url_file = Nothing
        Return "ok"

    End Function

End Class
End Namespace
