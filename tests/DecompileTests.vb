Imports System.Text
Imports Decompilateur
Imports ICSharpCode.SharpZipLib.Zip
Imports Settings = Decompilateur.My.MySettings

''' <summary>
''' Browse, texture support, decompile and save, game switching: through Form1 with the q3map2
''' stand-in, in a game folder that each test makes.
''' </summary>
Public Class DecompileTests

    ''' <summary>
    ''' The entity lump's text, 29 characters: braces around a worldspawn line, each ending in a
    ''' line feed; its length fixes where the shader lump starts.
    ''' </summary>
    Private Const ENTITIES As String = "{" & vbLf & """classname"" ""worldspawn""" & vbLf & "}" & vbLf

    ''' <summary>A stored ET game whose etmain\maps holds test.bsp using the shader textures/test/wall.</summary>
    Private Shared Function game_with_bsp() As String
        Dim et As String = WindowTests.stored_et()
        Settings.Default.q3map_path = Path.Combine(Path.GetDirectoryName(GetType(DecompileTests).Assembly.Location), "q3map2.exe")
        Dim maps As String = Path.Combine(Path.GetDirectoryName(et), "etmain", "maps")
        Directory.CreateDirectory(maps)
        ' 72 bytes, one shader record: the name in the first 64 with zeros after it, then zeroed
        ' flags. Nothing under etmain holds this name, so q3map2 warns about it unless a pk3
        ' supplies it.
        Dim shader(71) As Byte
        Encoding.ASCII.GetBytes("textures/test/wall").CopyTo(shader, 0)
        Dim bsp As New MemoryStream()
        Dim writer As New BinaryWriter(bsp)
        ' Header: IBSP, an Int32 version, then 17 offset and length pairs, 4 + 4 + 17 × 8 = 144
        ' bytes; the entity lump starts at 144, the shader lump at 144 + 29 = 173 with length 72,
        ' and every other lump is empty.
        writer.Write(Encoding.ASCII.GetBytes("IBSP"))
        writer.Write(47)
        For lump As Integer = 0 To 16
            writer.Write(If(lump = 0, 144, If(lump = 1, 144 + ENTITIES.Length, 0)))
            writer.Write(If(lump = 0, ENTITIES.Length, If(lump = 1, shader.Length, 0)))
        Next
        ' The bodies follow in directory order, so the offsets above hold.
        writer.Write(Encoding.ASCII.GetBytes(ENTITIES))
        writer.Write(shader)
        IO.File.WriteAllBytes(Path.Combine(maps, "test.bsp"), bsp.ToArray())
        Return Path.Combine(maps, "test.bsp")
    End Function

    ''' <summary>Writes pak0.pk3 in the data folder, holding the given files: a path, its content, and so on.</summary>
    Private Shared Sub pk3(ByVal etmain As String, ByVal ParamArray path_and_content() As String)
        ' Arguments come in pairs, path then content; they are written into a random temp folder
        ' that is zipped, subfolders included, into pak0.pk3 in the data folder.
        Dim content As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        For i As Integer = 0 To path_and_content.Length - 1 Step 2
            Dim file As String = Path.Combine(content, path_and_content(i))
            Directory.CreateDirectory(Path.GetDirectoryName(file))
            IO.File.WriteAllText(file, path_and_content(i + 1))
        Next
        Call New FastZip().CreateZip(Path.Combine(etmain, "pak0.pk3"), content, True, "")
    End Sub

    ''' <summary>Browses a file then decompiles it; the test's Ui answers the dialogs.</summary>
    Private Shared Sub browse_and_decompile(ByVal window As Form1)
        window.Show()
        window.Button2.PerformClick()
        window.Button1.PerformClick()
    End Sub

    Private Shared Function colour_of(ByVal window As Form1, ByVal text As String) As Drawing.Color
        ' Selects the first place the text appears and reads its colour.
        window.rtbox.Select(window.rtbox.Text.IndexOf(text), text.Length)
        Return window.rtbox.SelectionColor
    End Function

    <Fact>
    Public Sub decompiling_a_bsp_shows_the_output_then_saves_the_map_over_an_older_one()
        Dim bsp As String = game_with_bsp()
        Dim target As String = Path.Combine(Path.GetDirectoryName(bsp), "saved.map")
        ' Target holds other text, so the content check below shows that the saved map replaces
        ' it.
        IO.File.WriteAllText(target, "older")
        ' In order: the .bsp for the open dialog, No and Ok for the two message boxes of the
        ' browse, the save path, then Ok for two more message boxes, the last being the saved
        ' notice.
        Dim ui As New Ui(bsp, "no", "ok", target, "ok", "ok")
        ui.Run(Sub()
                   Dim window As New Form1
                   browse_and_decompile(window)
                   Assert.Contains("Loading " & bsp, window.rtbox.Text)
                   Assert.Contains("Notes :" & vbLf & "WARNING: shader textures/test/wall not found", window.rtbox.Text)
                   Assert.Equal(Drawing.Color.LightGreen, colour_of(window, "Decompilation terminee"))
               End Sub)
        Assert.Equal("Vous pouvez lancer la decompilation .", ui.Messages(1))
        Assert.Equal("Fichier sauvegarde.", ui.Messages.Last())
        Assert.Equal(ENTITIES, IO.File.ReadAllText(target))
        ' q3map2 writes test_converted.map beside the .bsp; it is no longer there once the map is
        ' saved.
        Assert.False(IO.File.Exists(bsp.Replace(".bsp", "_converted.map")))
    End Sub

    <Fact>
    Public Sub decompiling_a_file_that_is_not_a_bsp_gives_the_reason_in_red_and_saves_nothing()
        Dim bsp As String = game_with_bsp()
        ' Plain text, under 144 bytes and without IBSP, so q3map2 stops with its not-a-IBSP
        ' reason.
        IO.File.WriteAllText(bsp, "not a map")
        Dim ui As New Ui(bsp, "no", "ok")
        ui.Run(Sub()
                   Dim window As New Form1
                   browse_and_decompile(window)
                   ' Mono's RichTextBox keeps CRLF, which leaves a blank line before the reason.
                   Assert.Matches("Raison :\s+" & RegularExpressions.Regex.Escape(bsp) & " is not a IBSP file", window.rtbox.Text)
                   Assert.Equal(Drawing.Color.Salmon, colour_of(window, "Decompilation interrompue"))
               End Sub)
        Assert.False(IO.File.Exists(bsp.Replace(".bsp", "_converted.map")))
    End Sub

    <Fact>
    Public Sub texture_support_unpacks_the_pk3s_and_lists_their_shaders()
        Dim bsp As String = game_with_bsp()
        Dim etmain As String = Path.GetDirectoryName(Path.GetDirectoryName(bsp))
        ' The archive holds an image, a shader script whose first line is the shader's name, and a
        ' sound.
        pk3(etmain, "textures/test/floor.tga", "image",
            "scripts/Test_Walls.shader", "textures/test/wall" & vbLf & "{" & vbLf & "}" & vbLf,
            "sound/step.wav", "sound")
        ' Yes turns texture support on; saved.map does not exist yet here, and one message box
        ' fewer follows the save dialog than in the first test.
        Dim ui As New Ui(bsp, "yes", "ok", Path.Combine(etmain, "saved.map"), "ok")
        ui.Run(Sub()
                   Dim window As New Form1
                   browse_and_decompile(window)
                   ' With the script unpacked into scripts, q3map2 finds the shader name among its
                   ' lines and prints no warning.
                   Assert.DoesNotContain("WARNING", window.rtbox.Text)
               End Sub)
        Assert.True(IO.File.Exists(Path.Combine(etmain, "textures", "test", "floor.tga")))
        ' The sound stays packed while the texture and the script come out.
        Assert.False(IO.File.Exists(Path.Combine(etmain, "sound", "step.wav")))
        ' shaderlist.txt names each script in lower case, without .shader.
        Assert.Equal({"// this file lists all the separate shader files", "", "test_walls"},
                     IO.File.ReadAllLines(Path.Combine(etmain, "scripts", "shaderlist.txt")))
    End Sub

    <Fact>
    Public Sub texture_support_stays_off_when_the_data_folder_cannot_be_written()
        Dim bsp As String = game_with_bsp()
        Dim etmain As String = Path.GetDirectoryName(Path.GetDirectoryName(bsp))
        pk3(etmain, "textures/test/floor.tga", "image")
        ' A file where the textures folder should go makes the unpacking fail.
        IO.File.WriteAllText(Path.Combine(etmain, "textures"), "")
        ' Only the browse runs: Yes to texture support, then Ok for the write error, the inactive
        ' notice and one more message box.
        Dim ui As New Ui(bsp, "yes", "ok", "ok", "ok")
        ui.Run(Sub()
                   Dim window As New Form1
                   window.Show()
                   window.Button2.PerformClick()
               End Sub)
        Assert.StartsWith("Impossible d'ecrire dans " & Path.GetDirectoryName(etmain) & "\etmain\", ui.Messages(1))
        Assert.Equal("Support des textures inactif", ui.Messages(2))
        Assert.False(IO.File.Exists(Path.Combine(etmain, "scripts", "shaderlist.txt")))
    End Sub

    <Fact>
    Public Sub the_radio_buttons_switch_to_a_stored_game_then_ask_for_a_missing_one_and_unpack_its_textures()
        Dim bsp As String = game_with_bsp()
        Dim wolf As String = WindowTests.game_exe("WolfSP.exe")
        Dim quake3 As String = WindowTests.game_exe("quake3.exe")
        Dim baseq3 As String = Path.Combine(Path.GetDirectoryName(quake3), "baseq3")
        Directory.CreateDirectory(baseq3)
        pk3(baseq3, "scripts/q3.shader", "textures/q3/wall" & vbLf & "{" & vbLf & "}" & vbLf)
        ' Wolf is stored and Quake 3 is not, so switching to RTCW asks nothing while switching to
        ' Quake 3 opens the executable dialog.
        Settings.Default.wolf_path = wolf
        ' After a browse answered No, switching game must still unpack the new game's textures.
        Dim ui As New Ui(bsp, "no", "ok", WindowTests.game_exe("doom.exe"), "ok", quake3, "yes")
        ui.Run(Sub()
                   Dim window As New Form1
                   window.Show()
                   window.Button2.PerformClick()
                   window.rbRTCW.PerformClick()
                   Assert.Equal("wolf", Settings.Default.game)
                   window.rbQ3.PerformClick()
               End Sub)
        ' Messages 0 and 1 belong to the browse; the third refuses doom.exe before quake3.exe is
        ' accepted and Yes unpacks its textures.
        Assert.Equal("Jeu non supporte", ui.Messages(2))
        Assert.Equal("quake3", Settings.Default.game)
        Assert.Equal(quake3, Settings.Default.quake3_path)
        ' baseq3 beside quake3.exe is the data folder whose pk3 was unpacked.
        Assert.True(IO.File.Exists(Path.Combine(baseq3, "scripts", "shaderlist.txt")))
    End Sub

    <Fact>
    Public Sub changing_the_game_folder_refuses_an_unsupported_executable_then_takes_a_good_one()
        WindowTests.stored_et()
        Dim other_et As String = WindowTests.game_exe("ET.exe")
        ' doom.exe is refused with one message, answered Ok, then the dialog is answered again
        ' with another ET.exe.
        Dim ui As New Ui(WindowTests.game_exe("doom.exe"), "ok", other_et)
        ui.Run(Sub()
                   Dim window As New Form1
                   window.Show()
                   window.butchange.PerformClick()
               End Sub)
        Assert.Equal({"Jeu non supporte."}, ui.Messages)
        Assert.Equal(other_et, Settings.Default.et_path)
    End Sub

    <Fact>
    Public Sub the_usage_ping_runs_and_returns()
        ' do_stats runs on a thread of its own in STA; only its return within 30 seconds is
        ' checked.
        Dim ping As New Threading.Thread(AddressOf Form1.myap.do_stats)
        ping.SetApartmentState(Threading.ApartmentState.STA)
        ping.Start()
        Assert.True(ping.Join(30000))
    End Sub

End Class
