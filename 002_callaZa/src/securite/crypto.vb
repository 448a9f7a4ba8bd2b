Namespace securite
Public Class crypto

    ''' <summary>
    ''' crypte ou décrypte une clé
    ''' </summary>
    ''' <param name="input">chaine à crypter ou décrypter</param>
    ''' <param name="cle">clé de (dé)cryptage</param>
    ''' <returns>retourne la clé acceptée saisie</returns>
    Public Shared Function crypt(ByVal input As String, Optional ByVal cle As String = "CRYPT_KEY_PLACEHOLDER") As String
        Dim ibuff As Integer = 0
        Dim cle_buff As Integer = 0
        Dim output As String = ""
        For ibuff = 0 To input.Length - 1
            output = output & ChrW(AscW(input(ibuff)) * AscW(cle(cle_buff)))
            cle_buff = cle_buff + 1
            If cle_buff > cle.Length - 1 Then
                cle_buff = 0
            End If
        Next

        Return output
    End Function

End Class
End Namespace
