' Example of the callaZa library: prints the verdict of each line of a game config file, through
' validate.seta for a seta line and validate.bind for the others.
'   mono example.exe autoexec.cfg
Module example

    Function Main(ByVal args() As String) As Integer
        If args.Length <> 1 Then
            Console.WriteLine("usage: example.exe <config file>")
            Return 1
        End If
        Dim erreur As String = ""
        For Each ligne As String In callaZa.file.get_datas.read_to_array(args(0), System.Text.Encoding.UTF8)
            If ligne.Trim().ToLower().StartsWith("seta") Then
                Console.WriteLine(ligne & "  ->  " & callaZa.parse.validate.seta(ligne, erreur))
            Else
                Console.WriteLine(ligne & "  ->  " & callaZa.parse.validate.bind(ligne, erreur))
            End If
        Next
        Return 0
    End Function

End Module
