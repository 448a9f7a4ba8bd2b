Imports System.Net
Imports callaZa
Imports callaZa.file

''' <summary>The public calls of the callaZa library.</summary>
Public Class CallazaTests

    ''' <summary>
    ''' Each call gets a new file from GetTempFileName and writes one line per argument, so no two
    ''' tests share a file.
    ''' </summary>
    Private Shared Function temp_file(ByVal ParamArray lines() As String) As String
        Dim file As String = Path.GetTempFileName()
        IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    <Fact>
    Public Sub read_to_array_returns_the_lines_lowered_on_demand_with_their_count()
        Dim file As String = temp_file("[file]Fichier", "[out]Sortie :")
        ' The text holds no plus sign, so UTF-7 decodes it as written, and with lowered False the
        ' tags and words keep their case.
        Assert.Equal({"[file]Fichier", "[out]Sortie :"}, get_datas.read_to_array(file, New Text.UTF7Encoding, 0, 0, False))
        Assert.Equal({"[file]fichier", "[out]sortie :"}, get_datas.read_to_array(file, Text.Encoding.UTF8, lowered:=True))
        ' Count starts at 1, not 2, so the assertion after the call shows that read_to_array
        ' writes the line count back through this argument.
        Dim count As Integer = 1
        Assert.Equal({"[file]Fichier", "[out]Sortie :"}, get_datas.read_to_array(file, Text.Encoding.UTF8, 0, count))
        Assert.Equal(2, count)
        ' An absent file gives a one-line array holding the message instead of an exception.
        Assert.Equal({"File not found"}, get_datas.read_to_array(file & ".absent", Text.Encoding.UTF8))
    End Sub

    <Fact>
    Public Sub find_line_gives_the_first_line_holding_the_text_or_0()
        Dim file As String = temp_file("seta name ""Nemo""", "bind a ""say Bonjour""", "bind b ""say bonjour""")
        ' Without the flag case must match, so only the third line holds bonjour; with it the
        ' second line matches first, whatever the case of either text. Numbers start at 1 and 0
        ' means no line.
        Assert.Equal(3, get_datas.find_line(file, "bonjour"))
        Assert.Equal(2, get_datas.find_line(file, "bonjour", True))
        Assert.Equal(2, get_datas.find_line(file, "BONJOUR", True))
        Assert.Equal(0, get_datas.find_line(file, "kill"))
        IO.File.WriteAllText(file, "")
    End Sub

    <Fact>
    Public Sub count_lines_counts_or_gives_0_with_a_message()
        Assert.Equal(3, get_infos.count_lines(temp_file("a", "", "c")))
        ' Result starts at -1 so the assertion shows the call set it; the call runs inside ui.Run
        ' because the absent file opens one message box, answered Ok there.
        Dim result As Integer = -1
        Dim ui As New Ui("ok")
        ui.Run(Sub() result = get_infos.count_lines(Path.Combine(Path.GetTempPath(), "absent.txt")))
        Assert.Equal(0, result)
        Assert.Single(ui.Messages)
    End Sub

    <Fact>
    Public Sub find_files_searches_the_folder_tree_and_raises_directory_changed()
        ' A random folder under the temp path: top.bsp at its root, deep.bsp two levels down, and
        ' a .txt file that the pattern must skip.
        Dim root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Path.Combine(root, "maps", "old"))
        IO.File.WriteAllText(Path.Combine(root, "top.bsp"), "")
        IO.File.WriteAllText(Path.Combine(root, "maps", "old", "deep.bsp"), "")
        IO.File.WriteAllText(Path.Combine(root, "maps", "notes.txt"), "")
        Dim visited As New List(Of String)
        Dim handler As get_infos.directory_changedEventHandler = Sub(folder) visited.Add(folder)
        ' The event is reached through the get_infos name, not an instance, so the handler is
        ' removed in Finally lest it keep collecting folders from later calls.
        AddHandler get_infos.directory_changed, handler
        ' Found starts with one slot and ends with two, so find_files resizes the array it is
        ' given.
        Dim found(0) As String
        Try
            get_infos.find_files(root, "*.bsp", found)
        Finally
            RemoveHandler get_infos.directory_changed, handler
        End Try
        ' The nested file comes before the root one, and the event fires for each subfolder
        ' entered but not for the root itself.
        Assert.Equal({Path.Combine(root, "maps", "old", "deep.bsp"), Path.Combine(root, "top.bsp")}, found)
        Assert.Equal({Path.Combine(root, "maps"), Path.Combine(root, "maps", "old")}, visited)
    End Sub

    <Fact>
    Public Sub move_and_delete_work_or_give_the_error_text()
        Dim source As String = temp_file("x")
        Dim target As String = source & ".moved"
        Dim errors As String = ""
        ' After the first move the source is gone, so the second fails; the third fails because
        ' target now exists. Each failure leaves its text in errors.
        Assert.True(manage.move(source, target, errors))
        Assert.False(manage.move(source, target & "2", errors))
        Assert.Equal("Le fichier que vous cherchez à déplacer n'existe pas !", errors)
        Assert.False(manage.move(temp_file("y"), target, errors))
        Assert.Equal("Le fichier de destination éxiste déjà !", errors)
        Assert.True(manage.delete(target, errors))
        Assert.False(IO.File.Exists(target))
        Assert.False(manage.delete(target, errors))
        Assert.Equal("Le fichier que vous cherchez à supprimer n'existe pas !", errors)
    End Sub

    <Fact>
    Public Sub write_array_rewrites_an_existing_file_only()
        Dim file As String = temp_file("old", "lines", "here")
        ' Three lines become one, so the file is rewritten, not appended to; an absent file is
        ' neither written nor created.
        Assert.True(set_datas.write_array({"new"}, file))
        Assert.Equal({"new"}, IO.File.ReadAllLines(file))
        Assert.False(set_datas.write_array({"new"}, file & ".absent"))
        Assert.False(IO.File.Exists(file & ".absent"))
    End Sub

    <Fact>
    Public Sub cvars_values_splits_names_and_values()
        ' VB takes upper bounds, so each array has four slots, one per input line, filled in
        ' place.
        Dim cvar(3) As String
        Dim value(3) As String
        ' Spaces around the equals sign are dropped, a line with no equals sign gives an empty
        ' value, and r_mode=4 splits without spaces.
        parse.separate.cvars_values({"name = Nemo", "com_maxfps = 125", "developer", "r_mode=4"}, cvar, value)
        Assert.Equal({"name", "com_maxfps", "developer", "r_mode"}, cvar)
        Assert.Equal({"Nemo", "125", "", "4"}, value)
    End Sub

    <Fact>
    Public Sub bind_checks_the_line_and_its_key_against_touches()
        Dim erreur As String = ""
        Assert.Equal("Valide", parse.validate.bind("bind MOUSE1 ""+attack"" // fire", erreur))
        Assert.Equal("Touche incorrecte : ce n'est pas une touche", parse.validate.bind("bind zz ""kill""", erreur))
        ' For a bad key the key itself is put in erreur.
        Assert.Equal("zz", erreur)
        Assert.Equal("Le guillemet final n'est pas présent", parse.validate.bind("bind f1 ""vote yes", erreur))
        Assert.Equal("Ce n'est pas un bind", parse.validate.bind("seta name ""Nemo""", erreur))
    End Sub

    <Fact>
    Public Sub seta_checks_the_line()
        Dim erreur As String = ""
        Assert.Equal("Valide", parse.validate.seta("seta name ""Nemo""", erreur))
        ' Three quotes fail on their count; a line with none is reported as missing its opening
        ' quote.
        Assert.Equal("Nombre de guillemets incorrect", parse.validate.seta("seta name ""Ne""mo""", erreur))
        Assert.Equal("Le guillemet de début est absent", parse.validate.seta("seta name Nemo", erreur))
        ' A seta placed after another command is refused: it must start the line.
        Assert.Equal("Mauvaise déclaration du seta. ""seta"" doit commencer la ligne", parse.validate.seta("set x; seta name ""Nemo""", erreur))
    End Sub

    <Fact>
    Public Sub crypt_multiplies_each_char_code_by_the_key_ones_in_turn()
        ' The key's codes are used in turn and start over: a with B is 97 × 66 = 6402, b with C is
        ' 98 × 67 = 6566, c with B again is 99 × 66 = 6534.
        Assert.Equal(ChrW(97 * 66) & ChrW(98 * 67) & ChrW(99 * 66), securite.crypto.crypt("abc", "BC"))
    End Sub

    <Fact>
    Public Sub fromweb_file_downloads_the_new_file_and_keeps_the_old_one()
        ' Listening on port 0 lets the system pick a free port; the listener stops at once so
        ' HttpListener can take that port.
        Dim port_finder As New Sockets.TcpListener(IPAddress.Loopback, 0)
        port_finder.Start()
        Dim port As Integer = CType(port_finder.LocalEndpoint, IPEndPoint).Port
        port_finder.Stop()
        Dim server As New HttpListener()
        server.Prefixes.Add("http://127.0.0.1:" & port & "/")
        server.Start()
        ' The server answers one request, whatever its path, with version 2, then its task ends.
        Dim serving As Threading.Tasks.Task = Threading.Tasks.Task.Run(
            Sub()
                Dim context As HttpListenerContext = server.GetContext()
                Dim body() As Byte = Text.Encoding.ASCII.GetBytes("version 2")
                context.Response.OutputStream.Write(body, 0, body.Length)
                context.Response.Close()
            End Sub)
        Dim local As String = temp_file("version 1")
        Try
            Assert.Equal("ok", update.fromweb.file("http://127.0.0.1:" & port & "/touches.txt", local))
            Assert.True(serving.Wait(10000))
        Finally
            server.Stop()
        End Try
        Assert.Equal("version 2", IO.File.ReadAllText(local))
        ' The content from before the download is kept beside the file with .old added to its
        ' name.
        Assert.Equal({"version 1"}, IO.File.ReadAllLines(local & ".old"))
        ' The server is gone: the update fails and the current file is put back.
        Dim result As String = Nothing
        ' The listener is stopped, so the download fails; it opens one message box, answered Ok,
        ' returns error and leaves version 2 in place.
        Dim ui As New Ui("ok")
        ui.Run(Sub() result = update.fromweb.file("http://127.0.0.1:" & port & "/touches.txt", local))
        Assert.Equal("error", result)
        Assert.Equal("version 2", IO.File.ReadAllText(local))
    End Sub

End Class
