Namespace file
Public Class get_infos

    ''' <summary>
    ''' compte le nombre de lignes d'un fichier
    ''' </summary>
    ''' <param name="file">chemin du dossier/fichier</param>
    ''' <returns>retourne le nombre de lignes du fichier ou 0 en cas d'erreur</returns>
    Public Shared Function count_lines(ByVal file As String) As Integer
        Try
            'ouverture en lecture du fichier
            Dim fs As New IO.FileStream(file, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            Dim read As New IO.StreamReader(fs)
            Dim nb_lines As Integer
            While Not IsNothing(read.ReadLine)  'on compte le nombre de lignes
                nb_lines = nb_lines + 1
            End While
            read.Close()
            fs.Close()

            Return nb_lines

        Catch ex As SystemException
            MsgBox("impossible d'acceder a un des fichiers de référence !", MsgBoxStyle.OkOnly, "Erreur")
            Return 0

        End Try
    End Function

    Public Shared Event directory_changed(ByVal directory As String)

    ''' <summary>
    ''' recherche un fichier dans toute l'arborescence fichiers à partir d'un chemin
    ''' </summary>
    ''' <param name="path">répertoire à explorer</param>
    ''' <param name="pattern">pattern de recherche</param>
    ''' <param name="found">tableau de sortie (ne doit pas être null : son premier élément doit être vide lors de l'appel)</param>
    Public Shared Sub find_files(ByVal path As String, ByVal pattern As String, ByRef found() As String)

        If found Is Nothing Then
            Return
        End If
        If path Is Nothing Or Not IO.Directory.Exists(path) Then
            Return
        End If

        Dim start As New IO.DirectoryInfo(path)
        Dim search_sub As IO.DirectoryInfo
        Dim subdirs(0) As IO.DirectoryInfo
        Dim file As IO.FileInfo
        Dim files() As IO.FileInfo

        Try
            subdirs = start.GetDirectories() 'récuperation des sous dossiers
            For Each search_sub In subdirs  'fouiller ces sous dossiers...
                RaiseEvent directory_changed(search_sub.FullName)  'appel de l'event
                find_files(search_sub.FullName, pattern, found)  'tout en renvoyant les résultats au tableau
            Next

            files = start.GetFiles(pattern)  'récuperation des fichiers
            For Each file In files  'et enregistrer ceux correspondants au pattern
                If Not found(0) Is Nothing Then
                    ReDim Preserve found(found.Length)
                End If
                found(found.Length - 1) = file.FullName
            Next

        Catch ex As Exception

        End Try

    End Sub

End Class
End Namespace
