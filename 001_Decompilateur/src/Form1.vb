Imports System.Text
Imports System.Threading

Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip

Imports System.IO


Public Class Form1

    Private args As String
    ''' <summary>
    ''' Full path of the chosen game executable; its folder becomes -fs_basepath and the base of the
    ''' mod folder that holds the pk3 archives.
    ''' </summary>
    Private gamepath As String

    ''' <summary>
    ''' True once textures were extracted or the user declined them; while True, browsing skips
    ''' extraction. change_game sets it back to False.
    ''' </summary>
    Private TEXTURESLOADED As Boolean = False

    ''' <summary>
    ''' While True, the next checked radio button seen by change_game is ignored and the flag is
    ''' cleared, so radios set from code do not open dialogs.
    ''' </summary>
    Private ISONLOAD As Boolean = False

    Private MOVING As Boolean = False
    Private X As Integer = -1
    Private Y As Integer = -1

    ''' <summary>
    ''' One Process object is reused for every run; its StartInfo is rewritten before each Start.
    ''' </summary>
    Private WithEvents monpross As New Process


#Region "main button"


    ''' <summary>
    ''' Runs the compiler on the UI thread and reads its output until the stream ends; DoEvents
    ''' keeps the window repainting meanwhile.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Both buttons stay off during the run; Button2 comes back at the end, while Button1 stays
        ' off until a new file is chosen.
        Button1.Enabled = False
        Button2.Enabled = False

        rtbox.Clear()

        ' The statistics thread is started and not waited for.
        do_stats()


        Dim lexec As String = My.Settings.q3map_path

        Dim result_reading As String

        With monpross
            .EnableRaisingEvents = True
            .StartInfo.Arguments = args
            .StartInfo.CreateNoWindow = True
            .StartInfo.UseShellExecute = False
            ' Standard output must be redirected for the ReadLine loop below, and UseShellExecute
            ' must be False for that redirection.
            .StartInfo.RedirectStandardOutput = True
            .StartInfo.StandardOutputEncoding = New ASCIIEncoding()
            .StartInfo.FileName = lexec
            ' The compiler runs from its own folder.
            .StartInfo.WorkingDirectory = IO.Path.GetDirectoryName(lexec)

            .Start()

            ' Priority is set after Start, because PriorityClass can only be changed on a running
            ' process.
            .PriorityBoostEnabled = False
            .PriorityClass = ProcessPriorityClass.BelowNormal

        End With

        ' ReadLine returns Nothing once the compiler closes its output, normally when it exits,
        ' and that ends the loop.
        result_reading = monpross.StandardOutput.ReadLine
        Do While Not result_reading Is Nothing

            result_reading.Replace(vbCr, "")
            result_reading.Replace(vbLf, vbCrLf)

            rtbox.Text &= result_reading & vbCrLf

            Application.DoEvents()
            ' Selects the character just before the trailing line break so ScrollToCaret shows the
            ' last line; with TextLength 10 the selection starts at 8, and text of two characters
            ' or fewer uses 0.
            rtbox.SelectionStart = If(rtbox.TextLength - 2 > 0, rtbox.TextLength - 2, 0)
            rtbox.SelectionLength = 1
            Application.DoEvents()
            rtbox.ScrollToCaret()

            Application.DoEvents()

            result_reading = monpross.StandardOutput.ReadLine

        Loop  'on attend la fin de l execution du processus

        Application.DoEvents()

        Dim result_exec As New StringBuilder
        Dim blocs() As Char = {vbCr, vbCr, vbLf}
        Dim save_enabled As Boolean = False
        With rtbox.Text
            ' Success or failure is decided only from the compiler's printed text, not from an
            ' exit code.
            If .Contains("************ ERROR ************") Then
                result_exec.AppendLine("---------------------")
                result_exec.AppendLine(mlang.lang_arr("decompile abort"))
                result_exec.AppendLine(mlang.lang_arr("reason") & " :")
                ' With no file named in TextBox1, the summary gives a "no file" reason instead of
                ' the compiler's text.
                If TextBox1.Text = "" Then
                    result_exec.AppendLine(mlang.lang_arr("nofile to convert") & ".")
                Else
                    ' The marker is 31 characters long, so +32 skips it and the one character
                    ' after it; TrimEnd then strips trailing CR and LF characters.
                    result_exec.AppendLine(.Substring(.IndexOf("************ ERROR ************") + 32).TrimEnd(blocs))
                End If
                result_exec.AppendLine("---------------------")
            Else
                save_enabled = True
                result_exec.AppendLine("---------------------")
                result_exec.AppendLine(" " & mlang.lang_arr("decompile ended"))
                result_exec.AppendLine("---------------------")
                ' A successful run can still list notes: every output line containing WARNING,
                ' then every line containing "not found".
                If .Contains("not found") Or .Contains("WARNING") Then
                    result_exec.AppendLine(mlang.lang_arr("notes") & " :")
                    If .Contains("WARNING") Then
                        result_exec.AppendLine(get_warnings("WARNING"))
                    End If
                    If .Contains("not found") Then
                        result_exec.AppendLine(get_warnings("not found"))
                    End If
                End If
            End If
        End With

        ' CRs are stripped so the summary matches the RichTextBox text, which holds plain LF line
        ' breaks, letting IndexOf below find it and Select cover exactly its length.
        result_reading = vbLf & vbLf & result_exec.ToString.Replace(vbCr, "")

        With rtbox
            .Text &= result_reading
            ' Only the appended summary is selected and coloured: green on success, salmon on
            ' failure.
            .Select(.Text.IndexOf(result_reading), result_reading.Length)
            If save_enabled Then
                .SelectionColor = Color.LightGreen
                ' Saving is offered only after a successful run.
                do_save()
            Else
                .SelectionColor = Color.Salmon
            End If
            .ScrollToCaret()
            .DeselectAll()
        End With

        '------------- reset ----------------

        lexec = Nothing
        args = Nothing
        ' Clearing the box fires TextBox1_TextChanged, which disables Button1 again, even after
        ' do_save has enabled it.
        TextBox1.Text = ""

        Button2.Enabled = True

    End Sub

    ''' <summary>
    ''' Expects the compiler's output next to the .bsp, named by replacing the four-character ".bsp"
    ''' with "_converted.map" (C:\maps\a.bsp gives C:\maps\a_converted.map), and moves it to the
    ''' path the user chooses.
    ''' </summary>
    Private Sub do_save()

        If rtbox.Text.Contains(" " & mlang.lang_arr("decompile ended")) Then
            Dim reponse As Integer = 0
            savedial.InitialDirectory = opedial.InitialDirectory
            savedial.Filter = "Enemy Territory maps|*.map"
            reponse = savedial.ShowDialog()
            ' On Cancel the _converted.map is left where it is and the buttons are not re-enabled
            ' here.
            If reponse = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Try
                ' An existing target is deleted first because File.Move fails when the destination
                ' exists. If that delete fails, the user is told the converted copy remains, and
                ' the Move that follows fails into the outer Catch.
                If File.Exists(savedial.FileName) Then
                    Try
                        File.Delete(savedial.FileName)
                    Catch ex As Exception
                        MsgBox(mlang.lang_arr("cant del old file") & " :" & vbCrLf & savedial.FileName & vbCrLf & vbCrLf & mlang.lang_arr("copy created") & " : " & vbCrLf & opedial.FileName.Substring(0, opedial.FileName.Length - 4) & "_converted.map")
                    End Try
                End If
                File.Move(opedial.FileName.Substring(0, opedial.FileName.Length - 4) & "_converted.map", savedial.FileName)
                ' SetAttributes replaces every attribute with Archive alone, which also clears
                ' read-only.
                File.SetAttributes(savedial.FileName, FileAttributes.Archive)
                MsgBox(mlang.lang_arr("file saved") & ".")
            Catch ex As Exception
                ' Even when the move fails, the converted file is given the Archive attribute; any
                ' error from that is ignored.
                Try
                    File.SetAttributes(opedial.FileName.Substring(0, opedial.FileName.Length - 4) & "_converted.map", FileAttributes.Archive)
                Catch ex2 As Exception

                End Try
                MsgBox(mlang.lang_arr("unable to rename file") & " " & opedial.FileName.Substring(0, opedial.FileName.Length - 4) & "_converted.map " & mlang.lang_arr("to") & " " & savedial.FileName)
            End Try

            Button1.Enabled = True
            Button2.Enabled = True
        End If


    End Sub

#End Region

#Region "Text Box and Button"

    ''' <summary>
    ''' Starts the open dialog in the current game's executable folder, or on the Desktop when no
    ''' game is set.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Select Case My.Settings.game
            Case "et"
                opedial.InitialDirectory = IO.Path.GetDirectoryName(My.Settings.et_path)
            Case "wolf"
                opedial.InitialDirectory = IO.Path.GetDirectoryName(My.Settings.wolf_path)
            Case "quake3"
                opedial.InitialDirectory = IO.Path.GetDirectoryName(My.Settings.quake3_path)
            Case Else
                opedial.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
        End Select
        opedial.Title = mlang.lang_arr("open") & " " & mlang.lang_arr("bsp file to decompile")
        opedial.Filter = "Files .BSP|*.bsp"
        opedial.FileName = ""
        Dim resp As DialogResult = opedial.ShowDialog 'open file dialog for open a bsp file to decompile

        ' Abort is treated like Cancel, leaving args and TextBox1 unchanged.
        If resp = Windows.Forms.DialogResult.Cancel Or resp = Windows.Forms.DialogResult.Abort Then Exit Sub

        ' Setting the text fires TextBox1_TextChanged, which enables Button1.
        TextBox1.Text = opedial.FileName

        'args
        Dim argbuild As New StringBuilder
        ' With game "et", gamepath C:\ET\ET.exe and file C:\maps\a.bsp, args becomes: -convert
        ' -format map -v -threads 2 -game et -fs_basepath "C:\ET" "C:\maps\a.bsp".
        argbuild.Append("-convert -format map -v -threads 2 -game ")
        argbuild.Append(My.Settings.game)
        argbuild.Append(" -fs_basepath ")
        argbuild.Append("""")
        argbuild.Append(IO.Path.GetDirectoryName(gamepath))
        argbuild.Append(""" """)
        argbuild.Append(opedial.FileName)
        argbuild.Append("""")

        args = argbuild.ToString

        argbuild = Nothing

        'asking textures
        Dim mcho As Integer = MsgBox(mlang.lang_arr("activate texture support") & " ?" & vbCrLf & vbCrLf & _
            "Note : " & mlang.lang_arr("note texture") & vbCrLf & _
            mlang.lang_arr("more files more time"), MsgBoxStyle.YesNo, mlang.lang_arr("texture support"))

        ' Answering No marks textures as loaded, which also stops the question from leading to
        ' extraction on later browses until change_game resets the flag.
        If mcho = MsgBoxResult.No Then
            TEXTURESLOADED = True
        End If

        ' Each game has its own mod folder name under the executable's folder, passed with
        ' backslashes on both sides.
        If Not TEXTURESLOADED Then
            If My.Settings.game = "et" Then
                extract_textures("\etmain\")
            ElseIf My.Settings.game = "wolf" Then
                extract_textures("\Main\")
            ElseIf My.Settings.game = "quake3" Then
                extract_textures("\baseq3\")
            End If
        End If

        Button1.Enabled = True

        MsgBox(mlang.lang_arr("can launch") & " .")

    End Sub

    ''' <summary>
    ''' Clicking the read-only file box behaves like the browse button.
    ''' </summary>
    Private Sub TextBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.Click
        Button2_Click(sender, e)
    End Sub

#End Region


#Region "Load_form"

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Raised so that checking a radio button below is ignored by change_game.
        ISONLOAD = True

        Control.CheckForIllegalCrossThreadCalls = False

        Button1.Enabled = False

        '------------- Init Lang Strings and reload -----------------

        mlang.lang_choose_init()
        load_texts()

        ' On first run the q3map2 path is requested; cancelling closes the form.
        If My.Settings.q3map_path = "" Then
            Dim os As New OpenFileDialog

            os.Title = mlang.lang_arr("open") & " q3map2.exe (" & mlang.lang_arr("in gtk path") & ")"
            os.FileName = "q3map2.exe"
            os.Filter = "Q3map2 BSP compiler|q3map2.exe"
            Dim resp As Integer = os.ShowDialog
            If resp = Windows.Forms.DialogResult.Cancel Then Me.Close() : Exit Sub
            My.Settings.q3map_path = os.FileName

        End If

        '------------- Open exe -------------------------

        Select Case My.Settings.game
            Case "et"
                rbET.Checked = True
                ISONLOAD = True
                opedial.Title = mlang.lang_arr("open") & " ET.exe"
                opedial.FileName = ""
                opedial.Filter = "Enemy territory main executable|ET.exe"
                ' An empty stored path jumps into the shared prompt in Case Else.
                If My.Settings.et_path = "" Then GoTo demande_exe
                gamepath = My.Settings.et_path
            Case "wolf"
                rbRTCW.Checked = True
                ISONLOAD = True
                opedial.Title = mlang.lang_arr("open") & " WolfSP.exe"
                opedial.FileName = ""
                opedial.Filter = "Return to castle wolfenstein main executable|WolfSP.exe"
                If My.Settings.wolf_path = "" Then GoTo demande_exe
                gamepath = My.Settings.wolf_path
            Case "quake3"
                rbQ3.Checked = True
                ISONLOAD = True
                opedial.Title = mlang.lang_arr("open") & " Quake3.exe"
                opedial.FileName = ""
                opedial.Filter = "Quake III main executable|Quake3.exe"
                If My.Settings.quake3_path = "" Then GoTo demande_exe
                gamepath = My.Settings.quake3_path

            Case Else
                rbET.Checked = True
                ISONLOAD = True
                opedial.Title = mlang.lang_arr("open exe")
                opedial.FileName = ""
                opedial.Filter = "Enemy territory main executable|ET.exe|Quake 3 main executable|quake3.exe|Return to castle wolfenstein main executable|WolfSP.exe"
' The chosen file name decides the game by substring: ET.exe and WolfSP.exe are matched
' case-sensitively, quake3.exe ignoring case. Any other name, including the empty name left by
' cancelling, leads to the unsupported-game prompt, where Yes loops back to the dialog and No
' closes the form.
demande_exe:
ENCORE:
                opedial.ShowDialog()

                gamepath = opedial.FileName

                If opedial.FileName.Contains("ET.exe") Then
                    My.Settings.game = "et"
                    My.Settings.et_path = gamepath
                ElseIf opedial.FileName.Contains("WolfSP.exe") Then
                    My.Settings.game = "wolf"
                    My.Settings.wolf_path = gamepath
                ElseIf opedial.FileName.ToLower.Contains("quake3.exe") Then
                    My.Settings.game = "quake3"
                    My.Settings.quake3_path = gamepath
                Else
                    MsgBox(mlang.lang_arr("unsupported game"))
                    Dim mao As Integer = MsgBox(mlang.lang_arr("select other game") & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, mlang.lang_arr("ask"))
                    If mao = MsgBoxResult.Yes Then
                        GoTo ENCORE
                    Else
                        Me.Close()
                    End If
                End If

        End Select

        ' Cleared at the end, so later clicks on the radio buttons are handled.
        ISONLOAD = False

    End Sub

#End Region

#Region "mlang"
    ''' <summary>
    ''' Re-applies the current language's strings to the labels and buttons, at start and on each
    ''' dorefresh.
    ''' </summary>
    Friend Sub load_texts()
        Label1.Text = mlang.lang_arr("file")
        Label2.Text = mlang.lang_arr("language")
        Label4.Text = mlang.lang_arr("out")
        Button1.Text = mlang.lang_arr("decompile")
        Button2.Text = mlang.lang_arr("browse")
        butchange.Text = mlang.lang_arr("change gamepath")
    End Sub

    Private Sub mlang_doquit() Handles mlang.doquit
        Me.Close()
    End Sub

    Private Sub mlang_dorefresh() Handles mlang.dorefresh
        load_texts()
        Application.DoEvents()
    End Sub

#End Region

#Region "checks"

    Private Sub Btn_close1_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_close.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Button1 is enabled exactly when a file path is shown.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        If TextBox1.Text = "" Then
            Button1.Enabled = False
        Else
            Button1.Enabled = True
        End If
    End Sub

#Region "game_check"

    ''' <summary>
    ''' Handles all three radio buttons. CheckedChanged fires for the one losing its check too, and
    ''' that call exits at once.
    ''' </summary>
    Private Sub change_game(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbQ3.CheckedChanged, rbRTCW.CheckedChanged, rbET.CheckedChanged

        Dim leradio As RadioButton
        leradio = CType(sender, RadioButton)
        If leradio.Checked = False Then Exit Sub

        If ISONLOAD Then
            ISONLOAD = False
            Exit Sub
        Else
            Dim resultquestion As Integer
            ' Reset so that the new game's textures can be unpacked, here or at its next browse.
            TEXTURESLOADED = False

            ' If the stored executable for the chosen game still exists, the game is switched
            ' silently; otherwise the user is asked to locate it.
            If rbET.Checked Then
                If Not IO.File.Exists(My.Settings.et_path) Then GoTo SHOWDIALOG
                My.Settings.game = "et"
                gamepath = My.Settings.et_path
                Return
            ElseIf rbRTCW.Checked Then
                If Not IO.File.Exists(My.Settings.wolf_path) Then GoTo SHOWDIALOG
                My.Settings.game = "wolf"
                gamepath = My.Settings.wolf_path
                Return
            Else
                If Not IO.File.Exists(My.Settings.quake3_path) Then GoTo SHOWDIALOG
                My.Settings.game = "quake3"
                gamepath = My.Settings.quake3_path
                Return
            End If

SHOWDIALOG:
            ' Raised so that, if the chosen executable belongs to another game, checking that
            ' game's radio below re-enters this handler only to clear the flag.
            ISONLOAD = True
            ' The Tag is read as "name|exe"; a Tag "Game|game.exe" gives the title "open
            ' game.exe", file name game.exe and filter "Game main executable|game.exe".
            opedial.Title = mlang.lang_arr("open") & " " & leradio.Tag.ToString.Substring(leradio.Tag.ToString.IndexOf("|") + 1)
            opedial.FileName = leradio.Tag.ToString.Substring(leradio.Tag.ToString.IndexOf("|") + 1)
            opedial.Filter = leradio.Tag.ToString.Substring(0, leradio.Tag.ToString.IndexOf("|")) & " main executable" & leradio.Tag.ToString.Substring(leradio.Tag.ToString.IndexOf("|"))
ENCORE:
            resultquestion = opedial.ShowDialog

            ' On cancel gamepath keeps its earlier value, and each branch returns before asking about
            ' textures.
            If Not resultquestion = Windows.Forms.DialogResult.Cancel Then gamepath = opedial.FileName
            ' Here all three executable names are matched case-sensitively against gamepath.
            If gamepath.Contains("ET.exe") Then
                My.Settings.game = "et"
                My.Settings.et_path = gamepath
                rbET.Checked = True
                ISONLOAD = False
                If resultquestion = Windows.Forms.DialogResult.Cancel Then Return
                Dim rep As Integer = MsgBox(mlang.lang_arr("activate texture support") & " ?" & vbCrLf & vbCrLf & _
                    "Notes : " & mlang.lang_arr("note texture") & "." & vbCrLf & _
                    mlang.lang_arr("more files more time"), MsgBoxStyle.YesNo, mlang.lang_arr("texture support"))
                If rep = MsgBoxResult.No Then
                    TEXTURESLOADED = True
                End If
                If Not TEXTURESLOADED Then
                    extract_textures("\etmain\")
                End If

            ElseIf gamepath.Contains("WolfSP.exe") Then
                My.Settings.game = "wolf"
                My.Settings.wolf_path = gamepath
                rbRTCW.Checked = True
                ISONLOAD = False
                If resultquestion = Windows.Forms.DialogResult.Cancel Then Return
                Dim rep As Integer = MsgBox(mlang.lang_arr("activate texture support") & " ?" & vbCrLf & vbCrLf & _
                    "Notes : " & mlang.lang_arr("note texture") & "." & vbCrLf & _
                    mlang.lang_arr("more files more time"), MsgBoxStyle.YesNo, mlang.lang_arr("texture support"))
                If rep = MsgBoxResult.No Then
                    TEXTURESLOADED = True
                End If
                If Not TEXTURESLOADED Then
                    extract_textures("\Main\")
                End If

            ElseIf gamepath.Contains("quake3.exe") Then
                My.Settings.game = "quake3"
                My.Settings.quake3_path = gamepath
                rbQ3.Checked = True
                ISONLOAD = False
                If resultquestion = Windows.Forms.DialogResult.Cancel Then Return
                Dim rep As Integer = MsgBox(mlang.lang_arr("activate texture support") & " ?" & vbCrLf & vbCrLf & _
                    "Notes : " & mlang.lang_arr("note texture") & "." & vbCrLf & _
                    mlang.lang_arr("more files more time"), MsgBoxStyle.YesNo, mlang.lang_arr("texture support"))
                If rep = MsgBoxResult.No Then
                    TEXTURESLOADED = True
                End If
                If Not TEXTURESLOADED Then
                    extract_textures("\baseq3\")
                End If

            Else
                MsgBox(mlang.lang_arr("unsupported game"))
                ' An unsupported file reopens the same dialog; Cancel then falls back on the
                ' earlier gamepath.
                GoTo ENCORE
            End If
        End If


    End Sub
#End Region

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim fr3 As New Form3
        fr3.TopMost = True
        fr3.Show()
    End Sub

    ''' <summary>
    ''' Lets the user point to the current game's executable again; it neither asks about textures
    ''' nor resets TEXTURESLOADED.
    ''' </summary>
    Private Sub butchange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butchange.Click

        Dim leradio As RadioButton

        If rbET.Checked Then
            leradio = rbET
            opedial.InitialDirectory = My.Settings.et_path
        ElseIf rbRTCW.Checked Then
            leradio = rbRTCW
            opedial.InitialDirectory = My.Settings.wolf_path
        Else
            leradio = rbQ3
            opedial.InitialDirectory = My.Settings.quake3_path
        End If

        opedial.Title = mlang.lang_arr("open") & " " & leradio.Tag.ToString.Substring(leradio.Tag.ToString.IndexOf("|") + 1)
        opedial.FileName = leradio.Tag.ToString.Substring(leradio.Tag.ToString.IndexOf("|") + 1)
        opedial.Filter = leradio.Tag.ToString.Substring(0, leradio.Tag.ToString.IndexOf("|")) & " main executable" & leradio.Tag.ToString.Substring(leradio.Tag.ToString.IndexOf("|"))

ENCORE:
        ' Cancel leaves the settings unchanged.
        If opedial.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        gamepath = opedial.FileName

        If gamepath.Contains("ET.exe") Then
            My.Settings.game = "et"
            My.Settings.et_path = gamepath
            ' When the new file belongs to another game, checking its radio runs change_game,
            ' which finds the path just saved and switches quietly.
            rbET.Checked = True
        ElseIf gamepath.Contains("WolfSP.exe") Then
            My.Settings.game = "wolf"
            My.Settings.wolf_path = gamepath
            rbRTCW.Checked = True
        ElseIf gamepath.Contains("quake3.exe") Then
            My.Settings.game = "quake3"
            My.Settings.quake3_path = gamepath
            rbQ3.Checked = True
        Else
            MsgBox(mlang.lang_arr("unsupported game") & ".")
            GoTo ENCORE
        End If

    End Sub

#End Region

#Region "threadize texture extract"


    ''' <summary>
    ''' Unpacks every "textures" and "scripts" entry from each pk3 in the game's mod folder, then
    ''' rebuilds scripts\shaderlist.txt from the .shader files found. A write failure stops the
    ''' whole run, leaving TEXTURESLOADED False so a later browse can try again.
    ''' </summary>
    Private Sub extract_textures(ByVal moddir As String)

        Button2.Enabled = False
        butchange.Enabled = False

        Dim countpk3 As Integer = 0
        ' With gamepath C:\ET\ET.exe and moddir "\etmain\", this is C:\ET\etmain\, ending in a
        ' backslash so "scripts\" can be appended directly.
        Dim fullmoddir As String = IO.Path.GetDirectoryName(gamepath) & moddir

        Dim dira As New IO.DirectoryInfo(fullmoddir)
        Dim scripts_dir As DirectoryInfo

        Dim myentry As ZipEntry
        Dim mefilesource As FileStream
        Dim unzip As ZipInputStream

        Dim eventsHandler As New ICSharpCode.SharpZipLib.Core.CompletedFileHandler(AddressOf decompress_changed)
        Dim events As New ICSharpCode.SharpZipLib.Zip.FastZipEvents()
        events.CompletedFile = eventsHandler
        ' Given an events object, FastZip only reports a failed write to these handlers; raising it
        ' again lets the Catch below report it.
        events.DirectoryFailure = AddressOf decompress_failed
        events.FileFailure = AddressOf decompress_failed
        ' 1000 ticks, which is a tenth of a millisecond.
        events.ProgressInterval = New TimeSpan(1000)
        Dim unzipper As New ICSharpCode.SharpZipLib.Zip.FastZip(events)
        unzipper.UseZip64 = UseZip64.Off

        ' Only pk3 files directly in the mod folder are read, not those in subfolders.
        Dim pk3s As FileInfo() = dira.GetFiles("*.pk3")
        c_Load.set_text_info = mlang.lang_arr("texture decompression please wait") & "."
        c_Load.set_text_tot = mlang.lang_arr("files to check") & " : " & pk3s.Length.ToString
        c_Load.pbar_tot_inc = 0
        c_Load.pbar_tot_maximum = pk3s.Length
        c_Load.Visible = True
        Application.DoEvents()

        ' Each pk3 is read twice: first to count the matching entries that size the inner progress
        ' bar, then extracted by FastZip.
        For Each pk3 As FileInfo In pk3s

            mefilesource = New FileStream(pk3.FullName, FileMode.Open, FileAccess.Read, FileShare.Read)
            unzip = New ZipInputStream(mefilesource)
            myentry = unzip.GetNextEntry
            countpk3 = 0
            Do While Not myentry Is Nothing
                If (myentry.Name.StartsWith("textures") Or myentry.Name.StartsWith("scripts")) AndAlso Not myentry.IsDirectory Then
                    countpk3 += 1
                End If
                ' CloseEntry skips the entry's data so the next entry can be read.
                unzip.CloseEntry()
                myentry = unzip.GetNextEntry
            Loop
            unzip.Close()

            mefilesource = New FileStream(pk3.FullName, FileMode.Open, FileAccess.Read, FileShare.Read)
            unzip = New ZipInputStream(mefilesource)
            myentry = unzip.GetNextEntry

            c_Load.pbar_sub_inc = 0
            c_Load.pbar_sub_maximum = countpk3
            c_Load.set_text_current = mlang.lang_arr("file treated") & " : " & pk3.Name
            c_Load.set_text_sub = mlang.lang_arr("files in pk3 to check") & " : " & countpk3.ToString
            Application.DoEvents()

            If countpk3 > 0 Then
                Try
                    ' The empty file filter accepts every file, while the directory filter limits
                    ' each pass to one folder; existing files are always overwritten and file
                    ' times are restored.
                    unzipper.ExtractZip(pk3.FullName, fullmoddir, FastZip.Overwrite.Always, Nothing, "", "textures", True)
                    unzipper.ExtractZip(pk3.FullName, fullmoddir, FastZip.Overwrite.Always, Nothing, "", "scripts", True)
                Catch ex As Exception
                    ' The full error text goes to the clipboard so the user can paste it, as the
                    ' message then tells them.
                    My.Computer.Clipboard.SetText(ex.Message & vbCrLf & vbCrLf & ex.StackTrace)
                    MsgBox(mlang.lang_arr("cant write in") & " " & fullmoddir & vbCrLf & _
                           mlang.lang_arr("check rights") & "." & vbCrLf & vbCrLf & _
                           mlang.lang_arr("datas pasted") & "." & vbCrLf & _
                           mlang.lang_arr("persist error"), MsgBoxStyle.Exclamation, mlang.lang_arr("write error"))
                    MsgBox(mlang.lang_arr("texture support inactive"))
                    unzip.CloseEntry()
                    unzip.Close()
                    c_Load.Visible = False
                    Button2.Enabled = True
                    butchange.Enabled = True
                    Exit Sub
                End Try
            End If

            ' The outer bar advances once per pk3, even for archives with nothing to extract.
            c_Load.pbar_tot_inc += 1

            unzip.Close()

        Next

        ' By this point the scripts folder must exist under the mod folder, because GetFiles on a
        ' missing folder throws.
        scripts_dir = New DirectoryInfo(fullmoddir & "scripts\")

        Dim scriptfiles As FileInfo() = scripts_dir.GetFiles("*.shader")

        ' The list is rebuilt from scratch each time: a header line, a blank line, then one
        ' lower-cased name per .shader file without its extension (Common.shader gives common).
        If IO.File.Exists(fullmoddir & "scripts\shaderlist.txt") Then IO.File.Delete(fullmoddir & "scripts\shaderlist.txt")
        mefilesource = New FileStream(fullmoddir & "scripts\shaderlist.txt", FileMode.Create, FileAccess.ReadWrite, FileShare.ReadWrite)

        Dim lewriter As New StreamWriter(mefilesource)
        lewriter.WriteLine("// this file lists all the separate shader files")
        lewriter.WriteLine("")

        For Each scriptfile As FileInfo In scriptfiles
            lewriter.WriteLine(scriptfile.Name.ToLower.Replace(".shader", ""))
        Next

        lewriter.Close()
        mefilesource.Close()

        c_Load.Visible = False

        ' Set only after every pk3 was processed and the list was written.
        TEXTURESLOADED = True

        Button2.Enabled = True
        butchange.Enabled = True

    End Sub

    ''' <summary>
    ''' Called by FastZip for each extracted file; it shows the entry name and advances the inner
    ''' bar, whose maximum is the count taken in the first pass.
    ''' </summary>
    Private Sub decompress_changed(ByVal sender As Object, ByVal e As ScanEventArgs)

        c_Load.set_text_current_obj = mlang.lang_arr("file treated") & " : " & e.Name
        c_Load.pbar_sub_inc += 1
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' FastZip calls this when a folder or file cannot be written.
    ''' </summary>
    Private Sub decompress_failed(ByVal sender As Object, ByVal e As ScanFailureEventArgs)
        Throw e.Exception
    End Sub
#End Region

#Region "lazy function"

    ''' <summary>
    ''' Returns every line of the output box that contains the given text, each followed by a line
    ''' break, or an empty string if none matches.
    ''' </summary>
    Private Function get_warnings(ByVal type As String) As String
        Dim robj As New StringBuilder
        Dim lignestotales As String() = rtbox.Lines
        Dim ligne As String
        For Each ligne In lignestotales
            If ligne.Contains(type) Then robj.AppendLine(ligne)
        Next
        Return robj.ToString
    End Function

    ''' <summary>
    ''' Runs the report on a background thread so it neither blocks the form nor keeps the program
    ''' alive. STA is needed because the WebBrowser control requires it.
    ''' </summary>
    Private Sub do_stats()
        Dim pingstat As New Thread(AddressOf myap.do_stats)
        pingstat.IsBackground = True
        pingstat.SetApartmentState(ApartmentState.STA)
        pingstat.Priority = ThreadPriority.BelowNormal
        pingstat.Start()
    End Sub

#End Region

#Region "different thread"

    Friend Class myap
        <STAThread()> _
        Public Shared Sub do_stats()
            ' Sends the OS name and the program version, in Major.Minor.Revision.Build order, as
            ' query values of a web request. Any exception from Navigate is ignored.
            Dim wb As New WebBrowser()
            Dim mybsite As New Uri("http://www.studio.example/appli/maj.php?op=store&pass=YOUR_PASSWORD&appli=decompilateur&os=" & _
                                   My.Computer.Info.OSFullName & _
                                   "&version=" & My.Application.Info.Version.Major & "." & _
                                   My.Application.Info.Version.Minor & "." & _
                                   My.Application.Info.Version.Revision & "." & _
                                   My.Application.Info.Version.Build)
            Try
                wb.Navigate(mybsite)
            Catch ex As Exception

            End Try

        End Sub

    End Class

#End Region

End Class
