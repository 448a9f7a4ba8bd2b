' Loads the interface texts for the chosen language from the .ini files in the Resources folder
' next to the executable. lang_choose_init lists these files in sel_lang and loads the saved
' language, falling back to Francais. Choosing another entry reloads through load_langfile. Each
' load fills lang_arr and raises dorefresh so listeners can reapply the texts.
Imports System.IO

Public Class lang_choose
    ''' <summary>
    ''' Keys are never removed, so a key missing from a newly loaded file keeps its text from the
    ''' previous load.
    ''' </summary>
    Public lang_arr As New Generic.Dictionary(Of String, String)
    Public Event doquit()
    Public Event dorefresh()
    Public Sub lang_choose_init()
        sel_lang.Items.Clear()
        Dim dir As New DirectoryInfo(My.Application.Info.DirectoryPath & "\Resources\")
        For Each fichier As FileInfo In dir.GetFiles()
            If fichier.Extension = ".ini" Then
                sel_lang.Items.Add(fichier.Name.Replace(".ini", ""))
            End If
        Next
        If File.Exists(My.Application.Info.DirectoryPath & "\Resources\" & My.Settings.lang & ".ini") = True Then
            load_langfile(My.Application.Info.DirectoryPath & "\Resources\" & My.Settings.lang & ".ini")
        Else
            ' The fallback is saved to the setting, so the next start also uses Francais.
            My.Settings.lang = "Francais"
            load_langfile(My.Application.Info.DirectoryPath & "\Resources\Francais.ini")
        End If
        ' On a selector that raises SelectedItemChanged, this assignment can run the handler,
        ' which loads the same file again.
        sel_lang.SelectedItem = My.Settings.lang
    End Sub
    Private Sub load_langfile(ByVal file As String)
        Dim lignes As String() = callaZa.file.get_datas.read_to_array(file, System.Text.Encoding.Default, 0, 0, False)
        ' Any count but 38 resets lang to Francais and raises doquit; parsing goes on with Francais.ini.
        If lignes.Length <> 38 Then
            MsgBox("Error with language file." & vbCrLf & "It must contain 38 fields.", MsgBoxStyle.Critical, "Critical error")
            My.Settings.lang = "Francais"
            RaiseEvent doquit()
            lignes = callaZa.file.get_datas.read_to_array(My.Application.Info.DirectoryPath & "\Resources\Francais.ini", System.Text.Encoding.Default, 0, 0, False)
        End If
        For Each ligne In lignes
            ' A line "[title]Main" stores "Main" under "title". A duplicate key keeps the last
            ' text. A line without "]" makes IndexOf return -1, and Substring then throws.
            lang_arr(ligne.Substring(1, ligne.IndexOf("]") - 1)) = ligne.Substring(ligne.IndexOf("]") + 1)
        Next
        RaiseEvent dorefresh()
    End Sub
    Private Sub sel_lang_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles sel_lang.SelectedItemChanged
        ' When nothing is selected, the setting and the loaded texts stay unchanged.
        If sel_lang.SelectedItem Is Nothing Then
        Else
            My.Settings.lang = sel_lang.SelectedItem.ToString
            If File.Exists(My.Application.Info.DirectoryPath & "\Resources\" & My.Settings.lang & ".ini") = True Then
                load_langfile(My.Application.Info.DirectoryPath & "\Resources\" & My.Settings.lang & ".ini")
            Else
                ' Unlike lang_choose_init, this fallback leaves the setting on the missing
                ' language name.
                load_langfile(My.Application.Info.DirectoryPath & "\Resources\Francais.ini")
            End If
        End If
    End Sub
End Class
