Namespace file
Public Class manage

    ''' <summary>
    ''' déplace le fichier du chemin oldfolder vers newfolder
    ''' </summary>
    ''' <param name="oldfile">chemin absolu du fichier que vous voulez deplacer</param>
    ''' <param name="newfile">chemin absolu du fichier de destination</param>
    ''' <param name="errors">chaine rentré en cas d'erreur recuperable par reference</param>
    ''' <returns>retourne true en cas de succès, false en cas d'erreur</returns>
    Public Shared Function move(ByVal oldfile As String, ByVal newfile As String, Optional ByRef errors As String = "") As Boolean

        If Not IO.File.Exists(oldfile) Then
            errors = "Le fichier que vous cherchez à déplacer n'existe pas !"
            Return False
        End If
        If IO.File.Exists(newfile) Then
            errors = "Le fichier de destination éxiste déjà !"
            Return False
        End If
        Try
            IO.File.Move(oldfile, newfile)  'on déplace le fichier
            Return True
        Catch e As Exception
            errors = "impossible de déplacer le fichier " & vbCrLf & oldfile & "." & vbCrLf & vbCrLf & "Erreur : " & vbCrLf & e.Message
            Return False
        End Try
        
    End Function

    ''' <summary>
    ''' supprime un fichier
    ''' </summary>
    ''' <param name="file">chemin absolu du fichier que vous voulez supprimer</param>
    ''' <param name="errors">chaine rentré en cas d'erreur recuperable par reference</param>
    ''' <returns>retourne true en cas de succès, false en cas d'erreur</returns>
    Public Shared Function delete(ByVal file As String, Optional ByRef errors As String = "") As Boolean

        If Not IO.File.Exists(file) Then
            errors = "Le fichier que vous cherchez à supprimer n'existe pas !"
            Return False
        End If
        Try
            IO.File.Delete(file)  'suppression
            Return True
        Catch e As Exception
            errors = "impossible de supprimer le fichier " & vbCrLf & file & "." & vbCrLf & vbCrLf & "Erreur : " & vbCrLf & e.Message
            Return False
        End Try
        
    End Function

End Class
End Namespace
