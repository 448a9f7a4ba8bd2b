Namespace parse
Public Class separate

    ''' <summary>
    ''' sépare les cvar et les valeurs auxquelles elles sont affectées de la ligne source donnée en entrée
    ''' </summary>
    ''' <param name="src">tableau de chaine contenant les lignes sources ("seta")</param>
    ''' <param name="cvar">tableau de sortie contenant les cvar (null si la source est vide)</param>
    ''' <param name="value">tableau de sortie contenant les valeurs affectée aux cvar (null si la source est vide)</param>
    Public Shared Sub cvars_values(ByVal src() As String, ByRef cvar() As String, ByRef value() As String)

        Dim i As Integer

        If src Is Nothing Then  'si la source est vide,
            cvar = Nothing
            value = Nothing
            Exit Sub
        ElseIf src(0) Is Nothing Then
            cvar = Nothing
            value = Nothing
            Exit Sub
        End If

        For i = 0 To src.Length - 1
            If src(i).Contains("=") Then
                cvar(i) = src(i).Substring(0, src(i).IndexOfAny({" "c, "="c}))
                value(i) = src(i).Substring(src(i).IndexOf("=") + 1).Trim(" "c)
            Else
                cvar(i) = src(i)
                value(i) = ""
            End If
        Next

    End Sub

End Class
End Namespace
