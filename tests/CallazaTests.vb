Imports callaZa.file

Public Class CallazaTests

    Private Shared Function temp_file(ByVal ParamArray lines() As String) As String
        Dim path As String = IO.Path.GetTempFileName()
        IO.File.WriteAllLines(path, lines)
        Return path
    End Function

    <Fact>
    Public Sub read_to_array_returns_the_lines()
        Dim path As String = temp_file("[file]Fichier", "[out]Sortie :")
        Assert.Equal(New String() {"[file]Fichier", "[out]Sortie :"}, get_datas.read_to_array(path, New Text.UTF7Encoding, 0, 0, False))
    End Sub

End Class
