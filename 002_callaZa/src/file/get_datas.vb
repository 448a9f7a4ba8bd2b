Imports System.Text

Namespace file
Public Class get_datas

#Region "explorationd des fichiers"

    ''' <summary>
    ''' lis les lignes d'un fichier texte dans un tableau
    ''' </summary>
    ''' <param name="fullpath">chemin absolu du fichier a lire</param>
    ''' <param name="nb_empty_lines_allowed">nombre de ligne vide autorisé de suite (défaut = 10)</param>
    ''' <returns>retourne le tableau contenant les lignes du fichiers</returns>
    Public Shared Function read_to_array(ByVal fullpath As String, _
                                         ByVal encoding As Encoding, _
                                         Optional ByVal nb_empty_lines_allowed As Byte = 10, _
                                         Optional ByRef count As Integer = 0, _
                                         Optional ByVal lowered As Boolean = False) As String()

        If count <> 0 And count <> 1 Then
            count = 0
        End If

        Dim output(0) As String

        If Not IO.File.Exists(fullpath) Then
            output(0) = "File not found"
            Return output
        End If

        Dim ligne As String

        Try  'ouverture et lecture des lignes du fichier
            'création du filestream
            Dim fs As New IO.FileStream(fullpath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            Dim file As New IO.StreamReader(fs, encoding)

            If count <> 0 Then
                count = 0
                While Not (IsNothing(file.ReadLine))
                    count += 1
                End While
                fs.Position = 0
            End If

            Dim i As Integer = 0  'entier de compte de la ligne dans le tableau
            Dim ivide As Integer = 0  'entier de balayage des lignes vides ultérieures
            Dim cc As New UnicodeEncoding  'encodeur (pour conversion des caracteres accentues)

            ligne = file.ReadLine()
            If lowered = False Then  'traitement normal
                Do While ligne IsNot Nothing  'insertion des lignes dans le tableau tant que l'on est pas a la ligne vide
                    ReDim Preserve output(i)
                    output(i) = ligne
                    ligne = cc.GetString(cc.GetBytes(ligne)) 'conversion de l'encodage
                    i = i + 1
                    ligne = file.ReadLine()
                    Do While ligne Is Nothing  'recherche des nb_empty_lines_allowed lignes vides ultérieures.
                        For ivide = 0 To nb_empty_lines_allowed
                            ligne = file.ReadLine()  'ligne suivante
                            If ligne IsNot Nothing Then  'stop si prochaine ligne pas vide
                                Exit Do
                            End If
                        Next
                        Exit Do  'stop tant que non trouve
                    Loop
                Loop
            Else  'en cas de lecture en minuscule
                Do While ligne IsNot Nothing  'insertion des lignes dans le tableau tant que l'on est pas a la ligne vide
                    ReDim Preserve output(i)
                    output(i) = ligne.ToLower
                    ligne = cc.GetString(cc.GetBytes(ligne)) 'conversion de l'encodage
                    i = i + 1
                    ligne = file.ReadLine()
                    Do While ligne Is Nothing  'recherche des nb_empty_lines_allowed lignes vides ultérieures.
                        For ivide = 0 To nb_empty_lines_allowed
                            ligne = file.ReadLine()  'ligne suivante
                            If ligne IsNot Nothing Then  'stop si prochaine ligne pas vide
                                Exit Do
                            End If
                        Next
                        Exit Do  'stop tant que non trouve
                    Loop
                Loop
            End If

            file.Close()
            fs.Close()
        Catch ex As Exception
            output(0) = ex.Message
            Return output
        End Try

        Return output

    End Function

    ''' <summary>
    ''' cherche une ligne dans un fichier
    ''' </summary>
    ''' <param name="file">chemin absolut du fichier à lire</param>
    ''' <param name="line">ligne à rechercher</param>
    ''' <returns>retourne le numéro de ligne s'il la trouve, sinon retourne 0</returns>
    Public Shared Function find_line(ByVal file As String, ByVal line As String, Optional ByVal lowered As Boolean = False) As Integer

        'ouverture en lecture du fichier
        Dim fs As New IO.FileStream(file, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        Dim read As New IO.StreamReader(fs)
        Dim buff As String
        Dim stock As Integer
        Dim ligne As String = ""
        Dim i As Integer = 1
        stock = 0
        ligne = read.ReadLine
Ligne_vide:
        While Not IsNothing(ligne)  'on recherche le nombre de lignes
            stock = stock + i
            ligne = read.ReadLine
            i = 1
        End While
        i = 0
        Do
            ligne = read.ReadLine
            If ligne IsNot Nothing Then
                i = i + 1
                GoTo Ligne_vide
            End If
            i += 1
        Loop While i <= 10
        fs.Position = 0  'on remet le filestream a 0(reouverture)
        i = 0
        If lowered Then  'isensible à la casse
            While i < stock
                buff = read.ReadLine.ToLower()  'lecture des lignes et renvoi quand trouve
                If buff.Contains(line.ToLower()) Then
                    read.Close()
                    Return i + 1
                End If
                i = i + 1
            End While
        Else  'sensible à la casse
            While i < stock
                buff = read.ReadLine
                If buff.Contains(line) Then  'lecture des lignes et renvoi quand trouvé
                    read.Close()
                    Return i + 1
                End If
                i = i + 1
            End While
        End If
        i = 0
        buff = Nothing
        stock = 0

        read.Close()
        fs.Close()

        Return 0

    End Function
#End Region

End Class
End Namespace
