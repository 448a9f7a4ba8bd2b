Namespace file
Public Class set_datas

    ''' <summary>
    ''' réecrit un fichier déjà présent à partir d'un tableau
    ''' </summary>
    ''' <param name="src">tableau à inscrire</param>
    ''' <param name="file">fichier à réécrire</param>
    ''' <returns>retourne true en cas de succès, retourne false en cas d'erreur</returns>
    Public Shared Function write_array(ByVal src() As String, ByVal file As String) As Boolean

        If src Is Nothing Then Return False 'si le tableau source est nul, on quitte
        If file Is Nothing Then Return False  'si le nom du fichier est nul, on quitte
        If Not IO.File.Exists(file) Then  'si le fichier n'existe pas, on quitte
            Return False
        End If

        Dim fs As IO.FileStream
        Dim nf As IO.StreamWriter
        Dim l As Integer

        'ouvre le fichier de configuration en le vidant
        Try
            fs = New IO.FileStream(file, IO.FileMode.Create, _
                               IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite)
            nf = New IO.StreamWriter(fs)
            'écrit dedans
            For l = 0 To src.Length - 1
                nf.WriteLine(src(l))
            Next

            'ferme le fichier
            nf.Close()
            fs.Close()

            Return True
        Catch ex As Exception
            MsgBox("Impossible d'écrire le fichier " & file & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Erreur d'écriture")
            Return False
        End Try

    End Function

End Class
End Namespace
