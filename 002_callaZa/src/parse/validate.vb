Namespace parse
Public Class validate

    ''' <summary>
    ''' clé des concepteurs
    ''' </summary>
    ''' <remarks>
    ''' donnée dynamiquement : contient des variables
    ''' </remarks>
    Private Shared keys(0) As String

    ''' <summary>
    ''' valide la déclaration d'un "bind"
    ''' </summary>
    ''' <param name="source">
    ''' chaîne a comparer (variable de type string)
    ''' </param>
    ''' <param name="erreurmsg">
    ''' message d'erreur en sortie
    ''' </param>
    ''' <returns>
    ''' retourne soit "Valide" si la ligne est valide,
    ''' soit un message informant de l'erreur survenue.
    ''' </returns>
    Public Shared Function bind(ByVal source As String, ByRef erreurmsg As String) As String

        source = source.ToLowerInvariant  'on passe le tout en minuscule
        If source.Contains("//") Then  'on enlève les déclaration de commentaire (//) et ce qui suit
            source = source.Substring(0, source.IndexOf("//"))
        End If
        source = source.Replace(vbTab, " ")  'remplacement des tabulations par des espaces

        source = source.TrimEnd(" "c)  'on enlève les espaces
        source = source.TrimStart(" "c)
        While source.Contains("  ")  'on enlève tous les espaces multiples finissant par un seul
            source = source.Replace("  ", " ")
        End While

        Dim istart As Integer = 0
        Dim iend As Integer = 0
        Dim ibuff As Integer = 0
        Dim ilenght As Integer = 0
        Dim buffer As String

        Dim key_max_lenght As Integer = 13
        Dim key_min_lenght As Integer = 1

        If source.Contains("bind") Then
            If source.Length > 5 Then
                If (source.IndexOf("bind ") > 0) AndAlso (source.Chars(source.IndexOf("bind ") - 1) = " " Or source.Chars(source.IndexOf("bind ") - 1) = ";") Then
                    Return "La déclaration du bind est incorrecte. ""bind"" doit commencer la ligne"
                ElseIf (source.IndexOf("bind ") > 0) AndAlso (Char.IsLetterOrDigit(source.Chars(source.IndexOf("bind ") - 1)) Or source.Chars(source.IndexOf("bind ") - 1) = "_" Or source.Chars(source.IndexOf("bind ") - 1) = "-") Then
                    Return "Valide"
                ElseIf source.Contains("""") Then
                    If source.Chars(source.Length - 1) = """"c Then
                        istart = 0
                        iend = 0
                        For ibuff = 0 To source.Length - 1
                            If source.Chars(ibuff) = """"c Then
                                iend += 1
                            End If
                        Next
                        If iend = 2 Then
                            If source.IndexOf(""""c) > 5 Then
                                istart = source.IndexOf(" ") + 1
                                iend = source.IndexOf(""""c) - 2
                                ilenght = iend - istart + 1
                                buffer = source.Substring(istart, ilenght)
                                If (buffer.Length >= key_min_lenght) And (buffer.Length <= key_max_lenght) Then
                                    If key_verify(buffer) Then
                                        Return "Valide"
                                    Else
                                        erreurmsg = buffer
                                        Return "Touche incorrecte : ce n'est pas une touche"
                                    End If
                                Else
                                    erreurmsg = buffer
                                    Return "Touche incorrecte : longueur de nom"
                                End If
                            Else
                                Return "Touche non précisée : la touche est manquante"
                            End If
                        Else
                            Return "Le nombre de guillemets est incorrect"
                        End If
                    Else
                        Return "Le guillemet final n'est pas présent"
                    End If
                Else
                    Return "Le guillemet de début est manquant"
                End If
            Else
                Return "Il manque la touche et l'action à effectuer"
            End If
        Else
            Return "Ce n'est pas un bind"
        End If

    End Function

    ''' <summary>
    ''' valide la déclaration d'un "seta"
    ''' </summary>
    ''' <param name="source">
    ''' chaîne a comparer (variable de type string)
    ''' </param>
    ''' <param name="erreurmsg">
    ''' message d'erreur en sortie
    ''' </param>
    ''' <returns>
    ''' retourne soit "Valide" si la ligne est valide,
    ''' soit un message informant de l'erreur survenue.
    ''' </returns>
    Public Shared Function seta(ByVal source As String, ByRef erreurmsg As String) As String
        source = source.ToLowerInvariant  'on passe le tout en minuscule
        If source.Contains("//") Then  'on enlève les déclaration de commentaire (//) et ce qui suit
            source = source.Substring(0, source.IndexOf("//"))
        End If
        source = source.TrimEnd(" "c)  'on enlève les espaces
        source = source.TrimStart(" "c)
        Dim i As Integer = 0
        Dim iqv As Integer = 0

        If source.Contains("seta") Then
            If source.Length > 5 Then
                If source.Substring(0, 5) = "seta " Then
                    If source.Contains("""") Then
                        If source.Chars(source.Length - 1) = """"c Then
                            i = 0  'compte du nombre de guillemets dans la déclaration du seta
                            iqv = 0
                            For i = 0 To source.Length - 1
                                If source.Chars(i) = """"c Then
                                    iqv += 1
                                End If
                            Next
                            If iqv = 2 Then
                                Return "Valide"
                            Else
                                Return "Nombre de guillemets incorrect"
                            End If
                        Else
                            Return "Il manque le guillemet de fin"
                        End If
                    Else
                        erreurmsg = "La valeur de la cvar doit etre encadrée par des guillemets"
                        Return "Le guillemet de début est absent"
                    End If
                ElseIf source.Contains("seta ") Then
                    Return "Mauvaise déclaration du seta. ""seta"" doit commencer la ligne"
                Else
                    Return "Il manque un espace apres le mot seta"
                End If
            Else
                Return "Il manque la cvar et sa valeur après le seta"
            End If
        Else
            Return "Ce n'est pas un seta"
        End If
    End Function

    ''' <summary>
    ''' vérifie si la touche passée en arguement est une touche valide (présente dans la liste des touches)
    ''' </summary>
    ''' <param name="key">
    ''' la touche a vérifier (variable de type string)
    ''' </param>
    ''' <returns>
    ''' la fonction retourne @
    ''' vrai si la touche est trouvée dans la liste
    ''' faux si la touche n'est pas identifiée
    ''' </returns>
    Private Shared Function key_verify(ByVal key As String) As Boolean

        If keys(0) Is Nothing Then
            keys = read_keys()
        End If
        Dim i As Integer = 0
        For i = 0 To keys.Length - 1
            If keys(i) = key Then
                Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' lis le fichier des touches
    ''' </summary>
    ''' <returns>
    ''' retourne un tableau contenant les touches, une par ligne du fichier
    ''' </returns>
    Private Shared Function read_keys() As String()

        Dim touches(0) As String

        Dim fs As New IO.FileStream(My.Application.Info.DirectoryPath & "\touches.txt", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        Dim file As New IO.StreamReader(fs)
        Dim nombre_lignes As Integer
        Dim ligne As String

        ligne = file.ReadLine()
        nombre_lignes = 0
        Do While ligne IsNot Nothing
            ReDim Preserve touches(nombre_lignes)
            touches(nombre_lignes) = ligne
            nombre_lignes += 1
            ligne = file.ReadLine()
        Loop
        file.Close()

        Return touches

    End Function

End Class
End Namespace
