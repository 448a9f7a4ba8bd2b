Imports Decompilateur
Imports Settings = Decompilateur.My.MySettings

''' <summary>
''' The main window's work, run through Form1 as the program shows it, with the dialogs answered
''' by the test.
''' </summary>
Public Class WindowTests

    ''' <summary>A game folder of its own holding the given executable; returns its path.</summary>
    Friend Shared Function game_exe(ByVal exe As String) As String
        ' Each call makes its own random folder, so two executables never share one; the file is
        ' empty.
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        IO.File.WriteAllText(Path.Combine(folder, exe), "")
        Return Path.Combine(folder, exe)
    End Function

    ''' <summary>Settings of a later start: q3map2 and ET already stored.</summary>
    Friend Shared Function stored_et(Optional ByVal lang As String = "Francais") As String
        ' Settings.Default is shared by all tests, so tests call this first to reset the fields
        ' below; wolf and Quake 3 are cleared so switching to them must ask.
        Dim et As String = game_exe("ET.exe")
        Settings.Default.q3map_path = game_exe("q3map2.exe")
        Settings.Default.game = "et"
        Settings.Default.et_path = et
        Settings.Default.wolf_path = ""
        Settings.Default.quake3_path = ""
        Settings.Default.lang = lang
        Return et
    End Function

    <Fact>
    Public Sub later_start_asks_nothing_and_shows_the_language_texts()
        ' No answers are queued, so any dialog at start would fail the run; rbET follows game et
        ' and the labels come from Francais.
        stored_et()
        Dim ui As New Ui()
        ui.Run(Sub()
                   Dim window As New Form1
                   window.Show()
                   Assert.True(window.Visible)
                   Assert.True(window.rbET.Checked)
                   Assert.Equal("Changer de repertoire", window.butchange.Text)
                   Assert.Equal("Fichier", window.Label1.Text)
               End Sub)
        Assert.Empty(ui.Messages)
    End Sub

    ''' <summary>A language file in the Resources folder beside the program.</summary>
    Private Shared Function language_path(ByVal name As String) As String
        ' Tests write extra language files here and delete them afterwards.
        Return Path.Combine(Path.GetDirectoryName(GetType(Form1).Assembly.Location), "Resources", name & ".ini")
    End Function

    <Fact>
    Public Sub first_start_stores_q3map2_and_the_game_and_refuses_an_unsupported_one()
        Dim q3map2 As String = game_exe("q3map2.exe")
        Dim other As String = game_exe("doom.exe")
        Dim et As String = game_exe("ET.exe")
        ' stored_et fills the other settings, then the three below are cleared as on a first
        ' start.
        stored_et()
        Settings.Default.q3map_path = ""
        Settings.Default.game = ""
        Settings.Default.et_path = ""
        ' In order: q3map2 for its dialog, doom.exe for the game dialog, Ok to the refusal, Yes to
        ' choosing another game, then ET.exe, from which the game is stored as et.
        Dim ui As New Ui(q3map2, other, "ok", "yes", et)
        ui.Run(Sub()
                   Dim window As New Form1
                   window.Show()
                   Assert.True(window.Visible)
               End Sub)
        Assert.Equal(New String() {"Jeu non supporte", "Choisir un autre jeu ?"}, ui.Messages)
        Assert.Equal(q3map2, Settings.Default.q3map_path)
        Assert.Equal("et", Settings.Default.game)
        Assert.Equal(et, Settings.Default.et_path)
    End Sub

    <Fact>
    Public Sub first_start_closes_when_q3map2_is_not_given()
        stored_et()
        Settings.Default.q3map_path = ""
        ' Cancelling the q3map2 dialog hides the window during Show and stores nothing.
        Dim ui As New Ui("cancel")
        ui.Run(Sub()
                   Dim window As New Form1
                   window.Show()
                   Assert.False(window.Visible)
               End Sub)
        Assert.Equal("", Settings.Default.q3map_path)
    End Sub

    <Fact>
    Public Sub picking_a_language_relabels_the_window_and_keeps_the_choice()
        ' A language file saved as usual text, accents included.
        Dim file As String = language_path("Accents")
        ' WriteAllLines writes UTF-8 without a byte order mark, so the accent checks that such a
        ' file is read back intact.
        IO.File.WriteAllLines(file, IO.File.ReadAllLines(language_path("Francais")).Select(Function(line) line.Replace("repertoire", "répertoire")))
        stored_et()
        Dim ui As New Ui()
        Try
            ui.Run(Sub()
                       Dim window As New Form1
                       window.Show()
                       ' The language list and the link must both lie inside the client area.
                       Assert.True(window.ClientRectangle.Contains(window.mlang.Bounds))
                       Assert.True(window.LinkLabel1.Bottom <= window.ClientSize.Height)
                       ' Setting SelectedItem relabels the window at once, with no click.
                       window.mlang.sel_lang.SelectedItem = "Accents"
                       Assert.Equal("Changer de répertoire", window.butchange.Text)
                       window.mlang.sel_lang.SelectedItem = "English"
                       Assert.Equal("Browse", window.Button2.Text)
                       Assert.Equal("Change game folder", window.butchange.Text)
                   End Sub)
        Finally
            ' Deleted in Finally so the file does not stay in Resources for later tests.
            IO.File.Delete(file)
        End Try
        Assert.Equal("English", Settings.Default.lang)
    End Sub

    <Fact>
    Public Sub a_language_file_without_38_lines_gives_the_error_and_closes_the_window()
        Dim file As String = language_path("Court")
        ' Two lines appended to a copy of Francais break the line count that the program requires.
        IO.File.WriteAllLines(file, IO.File.ReadAllLines(language_path("Francais")).Concat({"[extra]ligne de trop", ""}))
        stored_et("Court")
        Dim ui As New Ui("ok")
        Try
            ui.Run(Sub()
                       Dim window As New Form1
                       window.Show()
                       ' Wait pumps messages until the window hides after its one error message
                       ' box.
                       Ui.Wait(Function() Not window.Visible)
                   End Sub)
        Finally
            IO.File.Delete(file)
        End Try
        Assert.StartsWith("Error with language file.", ui.Messages.Single())
        ' The failed choice is not kept: the setting falls back to Francais.
        Assert.Equal("Francais", Settings.Default.lang)
    End Sub

    <Fact>
    Public Sub the_close_control_swaps_its_image_on_hover_and_closes_the_window()
        stored_et()
        Dim ui As New Ui()
        ui.Run(Sub()
                   Dim window As New Form1
                   window.Show()
                   Dim normal As Drawing.Image = window.Btn_close.BackgroundImage
                   ' raise calls the protected handlers directly; NotSame then Same show that
                   ' leaving restores the very same image object.
                   Ui.raise(window.Btn_close, "OnMouseEnter", EventArgs.Empty)
                   Assert.NotSame(normal, window.Btn_close.BackgroundImage)
                   Ui.raise(window.Btn_close, "OnMouseLeave", EventArgs.Empty)
                   Assert.Same(normal, window.Btn_close.BackgroundImage)
                   Ui.raise(window.Btn_close, "OnClick", EventArgs.Empty)
                   ' The click closes the window; Wait pumps messages until it is disposed.
                   Ui.Wait(Function() window.IsDisposed)
               End Sub)
    End Sub

    <Fact>
    Public Sub the_link_label_opens_the_browser_window_on_top()
        stored_et()
        Dim ui As New Ui()
        ui.Run(Sub()
                   Dim window As New Form1
                   window.Show()
                   ' A click on the first link opens exactly one Form3, shown and on top.
                   Ui.raise(window.LinkLabel1, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(window.LinkLabel1.Links(0)))
                   Dim browser As Form3 = Application.OpenForms.OfType(Of Form3).Single()
                   Assert.True(browser.Visible)
                   Assert.True(browser.TopMost)
               End Sub)
    End Sub

    <Fact>
    Public Sub the_switches_open_the_browser_window_as_main_window_titled_with_its_address()
        stored_et()
        ' Each switch is paired with the address expected as the browser's title.
        For Each switch_and_address In {({"-support", "http://decompilateur.editeur.example"}),
                                        ({"-forums", "http://forums.editeur.example"}),
                                        ({"-news", "http://news.editeur.example"})}
            Dim title As String = Nothing
            Dim ui As New Ui()
            ui.Run(Sub()
                       ' Once is armed before Main, whose window holds this thread; the timer tick
                       ' reads the title, checks that the browser fills the primary screen and
                       ' closes it, which lets Main return.
                       Ui.Once(Function() Application.OpenForms.OfType(Of Form3).Any(Function(f) f.Visible),
                               Sub()
                                   Dim browser As Form3 = Application.OpenForms.OfType(Of Form3).Single()
                                   title = browser.Text
                                   Assert.Equal(Screen.PrimaryScreen.Bounds.Size, browser.Size)
                                   browser.Close()
                               End Sub)
                       Global.Decompilateur.My.MyApplication.Main({switch_and_address(0)})
                   End Sub)
            Assert.Equal(switch_and_address(1), title)
            ' A switch opens the browser alone, with no main window.
            Assert.Empty(Application.OpenForms.OfType(Of Form1))
        Next
    End Sub

    <Fact>
    Public Sub a_crash_puts_its_details_on_the_clipboard_and_in_a_message_then_ends()
        ' True asks for the application to end; the last assertion shows the handler leaves it so.
        Dim crash As New ApplicationServices.UnhandledExceptionEventArgs(True, New InvalidOperationException("panne"))
        Dim clipboard_text As String = Nothing
        Dim ui As New Ui("ok")
        ui.Run(Sub()
                   ' The runtime calls OnUnhandledException for an exception that leaves the window.
                   Dim application As New Global.Decompilateur.My.MyApplication()
                   ' The protected handler is called through reflection; the clipboard is read on
                   ' this STA thread, which clipboard access needs.
                   application.GetType().GetMethod("OnUnhandledException", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(application, {crash})
                   clipboard_text = Clipboard.GetText()
               End Sub)
        ' One message box, answered Ok, carries the same details as the clipboard.
        Assert.StartsWith("Decompilateur crashed.", ui.Messages.Single())
        Assert.Contains("Message :panne", ui.Messages.Single())
        Assert.Contains("Message :panne", clipboard_text)
        Assert.True(crash.ExitApplication)
    End Sub

End Class
