Imports Xunit
Imports System.Windows.Forms
Imports Trace313

' Settings (language, filtering, log scale, font, personal data, folders, .xy association, colours, resolution,
' fine tuning), help, registration and the ways out of the program.
Public Class SettingsTests
    ''' <summary>
    ''' Returns the default instance of Feuille2 from My.Forms. The tests drive the same main window
    ''' the program itself uses, so its menu handlers and state are the real ones.
    ''' </summary>
    Private Shared ReadOnly Property F2 As Feuille2
        Get
            Return Trace313.My.MyProject.Forms.Feuille2
        End Get
    End Property
    ''' <summary>
    ''' Feuille6 is the window whose dialog components (Dialogue1Font, Dialogue1Color) the tests
    ''' preset or read back to see what the program's font and colour boxes returned.
    ''' </summary>
    Private Shared ReadOnly Property F6 As Feuille6
        Get
            Return Trace313.My.MyProject.Forms.Feuille6
        End Get
    End Property

    ' The run-time library's InputBox and the program's own small dialogs are plain Forms that Answers only
    ' accepts: this types the next answer into their text box first (none left: the default stays), then OK.
    Private Shared Function TypeIn(a As Answers, ParamArray answers() As String) As Timer
        ' The answers are taken in order. The 50 ms WinForms timer ticks on the UI thread, so it
        ' keeps firing while a modal dialog runs its own message loop.
        Dim q As New Queue(Of String)(answers), t As New Timer With {.Interval = 50}
        ' Adds the exact Form type to a.keep, and the filter below matches only that exact type,
        ' so the program's own derived windows are left to Answers.
        a.keep.Add(GetType(Form))
        AddHandler t.Tick, Sub()
                               ' The exact type match skips every subclass. The Tag mark makes
                               ' each dialog handled once, since it may still be open on the next
                               ' tick. ToList takes a snapshot because a click can close forms and
                               ' change OpenForms during the loop.
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible AndAlso x.GetType() Is GetType(Form) AndAlso x.Tag Is Nothing).ToList()
                                   f.Tag = "typed"
                                   Dim tb = f.Controls.OfType(Of TextBox)().FirstOrDefault()
                                   ' The title goes into Seen only when an answer is typed. With
                                   ' the queue empty, the box keeps its default text and is still
                                   ' confirmed.
                                   If tb IsNot Nothing AndAlso q.Count > 0 Then a.Seen.Add(f.Text) : tb.Text = q.Dequeue()
                                   ' Without an AcceptButton, it falls back to the first button
                                   ' whose text is "OK". First throws if there is no such button.
                                   Dim ok As IButtonControl = If(f.AcceptButton, f.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK"))
                                   ' BeginInvoke posts the click, so the dialog closes after this
                                   ' tick returns rather than in the middle of the loop over
                                   ' OpenForms.
                                   f.BeginInvoke(New Action(Sub() ok.PerformClick()))
                               Next
                           End Sub
        t.Start()
        ' Callers hold the timer in a Using block, so disposing it stops the typing once the test
        ' body ends.
        Return t
    End Function

    ' Runs a test that writes the program's settings in the user's registry, and puts them back as they were.
    Private Shared Sub KeepingSettings(test As Action)
        ' The key sits under HKCU\Software, built from PRINCIPZ.appmanufac and PRINCIPZ.applicat.
        Dim key As String = "Software\" & PRINCIPZ.appmanufac & "\" & PRINCIPZ.applicat, was As Dictionary(Of String, Object)
        Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(key)
            ' CreateSubKey opens the key or creates it, so the snapshot also works on a first run
            ' with no key. Every value name and value is copied.
            was = k.GetValueNames().ToDictionary(Function(n) n, Function(n) k.GetValue(n))
        End Using
        Try
            test()
        Finally
            Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(key)
                ' All values are deleted first, so values the test added are removed rather than
                ' left beside the restored ones. Subkeys are not touched.
                For Each n In k.GetValueNames() : k.DeleteValue(n) : Next
                For Each p In was : k.SetValue(p.Key, p.Value) : Next
            End Using
            ' The quit path sets modlaunch (to "progdied" in these tests). Clearing it and varqitx
            ' keeps later tests from seeing a program marked as ended.
            PRINCIPZ.modlaunch = "" : PRINCIPZ.varqitx = ""
        End Try
    End Sub

    ' Does something once the main window is shown and loaded (a menu, the close box), then lets Mainpoint go on.
    Private Shared Sub WhenShown(act As Action)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               ' Nothing runs until F2 is visible, f2_loaded is set and no other
                               ' form is visible. A message box or job window still open postpones
                               ' the action to a later tick.
                               If Not F2.Visible OrElse Not Feuille2.f2_loaded OrElse Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Visible AndAlso f IsNot F2) Then Exit Sub
                               ' The timer stops before act, because act can open a modal loop in
                               ' which further ticks would repeat it.
                               t.Stop()
                               act()
                           End Sub
        t.Start()
    End Sub

    ' Does something with a window of type T (of the type kind only, if given) once it shows.
    Private Shared Sub WhenShownForm(Of T As Form)(act As Action(Of T), Optional kind As Type = Nothing)
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                ' The first visible T is taken. The optional kind narrows the
                                ' match to an exact type, so T = Form with kind GetType(Form)
                                ' skips every derived window.
                                Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible AndAlso (kind Is Nothing OrElse x.GetType() Is kind))
                                If f Is Nothing Then Exit Sub
                                tm.Stop()
                                act(f)
                            End Sub
        tm.Start()
    End Sub

    <Fact>
    Public Sub LanguageIsAskedAgainAfterAWrongAnswer()
        Start.Once()
        ' "x" is not a valid language, so the question is asked again and "u" is taken. The
        ' asserts show this gives langue "A" and languep "U".
        Using a As New Answers(), t = TypeIn(a, "x", "u")
            PRINCIPZ.langue = "F"
            PRINCIPZ.environlgt()
            Assert.Equal("A", PRINCIPZ.langue)
            Assert.Equal("U", PRINCIPZ.languep)
            ' The queue is empty here, so the proposed default is confirmed unchanged.
            PRINCIPZ.environlgt() ' the other language is proposed: French
            Assert.Equal("F", PRINCIPZ.langue)
            ' Resets to English, which later tests expect when they match English texts.
            PRINCIPZ.langue = "A"
        End Using
    End Sub

    <Fact>
    Public Sub SettingsKeptAtQuitAreReadAtTheNextStart()
        Start.Once()
        KeepingSettings(Sub()
                            Using a As New Answers()
                                ' These values are set just before proxbye so that the quit writes
                                ' them to the registry. KeepingSettings puts the user's values
                                ' back afterwards.
                                PRINCIPZ.langue = "F" : PRINCIPZ.glofont = "Courier" : PRINCIPZ.glofontsz = 10
                                PRINCIPZ.condensed = "o" : PRINCIPZ.stdcol = "n"
                                PRINCIPZ.proxbye()
                                Assert.Equal("progdied", PRINCIPZ.modlaunch)
                                ' The in-memory copies are cleared, so the asserts can pass only
                                ' if setlang, readreg and initfont read the values back. condensed
                                ' comes back as pondens, and stdcol comes back as ptdcol.
                                PRINCIPZ.langue = "A" : PRINCIPZ.glofont = "" : PRINCIPZ.pondens = "" : PRINCIPZ.ptdcol = ""
                                PRINCIPZ.setlang() : PRINCIPZ.readreg() : PRINCIPZ.initfont()
                                Assert.Equal("F", PRINCIPZ.langue)
                                Assert.Equal("Courier", PRINCIPZ.glofont)
                                Assert.Equal(10.0F, PRINCIPZ.glofontsz)
                                Assert.Equal("o", PRINCIPZ.pondens)
                                Assert.Equal("n", PRINCIPZ.ptdcol)
                                PRINCIPZ.langue = "A"
                            End Using
                        End Sub)
    End Sub

    <Fact>
    Public Sub FilteringModeIsUnionOrIntersection()
        Start.Once()
        ' "x" is refused and asked again, and "i" gives "intersec". The second call takes the
        ' remaining answer, "union".
        Using a As New Answers(), t = TypeIn(a, "x", "i", "union")
            PRINCIPZ.environfilt()
            Assert.Equal("intersec", PRINCIPZ.usrfiltrmod)
            PRINCIPZ.environfilt()
            Assert.Equal("union", PRINCIPZ.usrfiltrmod)
        End Using
    End Sub

    <Fact>
    Public Sub LogScaleTakesOneOfFiveSteps()
        Start.Once()
        ' "9" is refused, and "3" selects a step of 250, whose inverse 1/250 = 0.004 is kept in
        ' logscalvinv.
        Using a As New Answers(), t = TypeIn(a, "9", "3")
            PRINCIPZ.environlogarit()
            Assert.Equal(250S, PRINCIPZ.logscalv)
            Assert.Equal(0.004F, PRINCIPZ.logscalvinv, 6)
            ' Resets both values so later drawings use no log scale.
            PRINCIPZ.logscalv = 0 : PRINCIPZ.logscalvinv = 0
        End Using
    End Sub

    ' The factor that places the y axis of an x range across zero: 0.95 where x1 is over 2.5% longer than x2,
    ' 1.05 where it is over 2.5% shorter, 1 in between.
    <Fact>
    Public Sub AxisFactorFollowsTheLongerSideOfX()
        Start.Once()
        ' x1 and x2 are shared plot bounds, so they are saved here and restored in Finally.
        Dim was() As Single = {PRINCIPZ.x1, PRINCIPZ.x2}
        Try
            ' Here |x1| = 100 against x2 = 10, so x1 is far more than 2.5% longer and the factor
            ' is 0.95.
            PRINCIPZ.x1 = -100 : PRINCIPZ.x2 = 10
            Assert.Equal(0.95F, CENTERZ.calko())
            PRINCIPZ.x1 = -10 : PRINCIPZ.x2 = 100
            Assert.Equal(1.05F, CENTERZ.calko())
            ' Here 101 is only 1% longer than 100, inside the 2.5% band, so the factor is 1.
            PRINCIPZ.x1 = -100 : PRINCIPZ.x2 = 101
            Assert.Equal(1.0F, CENTERZ.calko())
        Finally
            PRINCIPZ.x1 = was(0) : PRINCIPZ.x2 = was(1)
        End Try
    End Sub

    <Fact>
    Public Sub FontChosenInTheDialogIsKept()
        Start.Once()
        Using a As New Answers()
            ' The font is cleared so that whatever glofont holds afterwards can only have come
            ' from the dialog.
            PRINCIPZ.glofont = "" : PRINCIPZ.glofontsz = 0
            PRINCIPZ.environfonte()
            ' Accepting the box sets dialoc to "n" and takes the name of F6's font dialog, with
            ' size 8.
            Assert.Equal("n", PRINCIPZ.dialoc)
            Assert.Equal(F6.Dialogue1Font.Font.Name, PRINCIPZ.glofont)
            Assert.Equal(8.0F, PRINCIPZ.glofontsz)
            ' Cancel keeps the font chosen before
            PRINCIPZ.glofont = "DejaVu Serif" : PRINCIPZ.glofontsz = 10
            ' Dialog is a type value here. Keeping it lets the WhenShownForm handler below press
            ' Cancel instead of Answers confirming the box.
            a.keep.Add(Dialog)
            WhenShownForm(Of Form)(Sub(f) f.CancelButton.PerformClick(), Dialog)
            PRINCIPZ.environfonte()
            ' The three values are compared as one array, so a failure shows all of them at once.
            Assert.Equal({"o", "DejaVu Serif", "10"}, {PRINCIPZ.dialoc, PRINCIPZ.glofont, CStr(PRINCIPZ.glofontsz)})
            PRINCIPZ.glofont = "" : PRINCIPZ.glofontsz = 0 : PRINCIPZ.dialoc = "n"
        End Using
    End Sub

    <Fact>
    Public Sub RestoringPersonalDataCopiesOnlyTheMissingFiles()
        Start.Once()
        ' Personal data lives in a folder under the local application data folder.
        Dim dir As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "/IIax-Tracer_3.1.3/"
        Dim mine As String = IO.File.ReadAllText(dir & "iiax-tra.rtf")
        Using a As New Answers()
            ' One file is removed and another is altered. A restore has to recreate the missing
            ' file and leave the altered one alone, with its extra space.
            IO.File.Delete(dir & "inf2.gif")
            IO.File.AppendAllText(dir & "iiax-tra.rtf", " ")
            Try
                F2.mnurestorpersod_Click(Nothing, Nothing)
                Assert.True(IO.File.Exists(dir & "inf2.gif"))
                Assert.Equal(mine & " ", IO.File.ReadAllText(dir & "iiax-tra.rtf"))
            Finally
                ' The original text is written back whatever the outcome.
                IO.File.WriteAllText(dir & "iiax-tra.rtf", mine)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub WorkingFolderIsResetToTheUsersDocuments()
        Start.Once()
        KeepingSettings(Sub()
                            Using a As New Answers()
                                ' dinal sets working folder 0 to the temp path. The comparison
                                ' trims trailing slashes and ignores case, so it matches however
                                ' the path is written.
                                PRINCIPZ.dinal(IO.Path.GetTempPath(), 0)
                                Assert.Equal(IO.Path.GetTempPath().TrimEnd("/"c), PRINCIPZ.dinitial(0).TrimEnd("/"c), ignoreCase:=True)
                                ' "df" resets the folder to the xy_files folder under the user's
                                ' documents.
                                PRINCIPZ.resetworkingdirs("df")
                                Assert.EndsWith("xy_files", PRINCIPZ.dinitial(0), StringComparison.OrdinalIgnoreCase)
                            End Using
                        End Sub)
    End Sub

    <Fact>
    Public Sub XyFilesAreAssociatedForTheUser()
        Start.Once()
        ' A fresh folder is used as XDG_DATA_HOME, so the association writes its .desktop and MIME
        ' package files there rather than into the user's data. The folder is deleted in Finally.
        Dim d As String = IO.Path.Combine(IO.Path.GetTempPath(), "t313-xdg-" & Guid.NewGuid().ToString("N"))
        Dim was As String = Environment.GetEnvironmentVariable("XDG_DATA_HOME")
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", d)
        Try
            Using a As New Answers()
                F2.mnuasso_Click(Nothing, Nothing)
            End Using
            Assert.Contains("MimeType=application/x-trace313-xy;", IO.File.ReadAllText(d & "/applications/trace313.desktop"))
            Assert.Contains("<glob pattern=""*.xy""/>", IO.File.ReadAllText(d & "/mime/packages/trace313-xy.xml"))
        Finally
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", was)
            IO.Directory.Delete(d, True)
        End Try
    End Sub

    <Fact>
    Public Sub BackgroundAndHatchColoursAreChosen()
        Start.Once()
        Using a As New Answers()
            ' RGB 12,34,56 in hex is stored in OLE order 0x00BBGGRR, which gives &H563412 in
            ' bkcol0.
            F6.Dialogue1Color.Color = Drawing.Color.FromArgb(&H12, &H34, &H56)
            F2.mnufcolor_Click(Nothing, Nothing)
            Assert.Equal(&H563412, PRINCIPZ.bkcol0)
            PRINCIPZ.bkhcol0 = &H654321
            F2.mnuhcolor_Click(Nothing, Nothing)
            Assert.Equal(&H654321, PRINCIPZ.bkhcol0)
            ' a cancelled box keeps the colour and says nothing
            Dim seen As Integer = a.Seen.Count
            a.keep.Add(GetType(Form))
            ' The colour box is matched as an exact plain Form and closed with its CancelButton.
            WhenShownForm(Of Form)(Sub(f) f.CancelButton.PerformClick(), GetType(Form))
            F2.mnuhcolor_Click(Nothing, Nothing)
            Assert.Equal(&H654321, PRINCIPZ.bkhcol0)
            Assert.Equal(seen, a.Seen.Count)
            PRINCIPZ.bkcol0 = 0
        End Using
        ' a hatched drawing (surface, crossed) shows it behind the hatches
        Dim xy As String = DataTests.Copie("curves/trois.xy"), bm As Drawing.Bitmap, c As Integer = Drawing.ColorTranslator.FromOle(&H654321).ToArgb()
        DataTests.Menu()
        PRINCIPZ.introduc = "OOO"
        Using a As New Answers(), u As New CurvesTests.User(a, {})
            a.keep.Add(GetType(Feuille7))
            ' Picks the hatched surface described above in Feuille7, then validates it with
            ' Commande1.
            WhenShownForm(Of Feuille7)(Sub(f)
                                           f.Option6.Checked = True
                                           f.Liste1.SelectedIndex = 6
                                           f.Commande1.PerformClick()
                                       End Sub)
            ENTRYZ.progentry(xy)
            bm = u.Drawn.Last()
        End Using
        ' Resets the hatch colour and surface settings so later drawings have no hatch.
        PRINCIPZ.bkhcol0 = 0 : PRINCIPZ.surface = "N" : PRINCIPZ.motivl(PRINCIPZ.inst) = 0
        ' Every pixel of the last drawn bitmap is scanned in row order: index i maps to x = i Mod
        ' Width and y = i \ Width. The function counts those that equal argb.
        Dim n As Func(Of Integer, Integer) = Function(argb) Enumerable.Range(0, bm.Width * bm.Height).Count(Function(i) bm.GetPixel(i Mod bm.Width, i \ bm.Width).ToArgb() = argb)
        Assert.True(n(c) > 10000 And n(Drawing.Color.Black.ToArgb()) > 30000) ' black hatches on the colour
    End Sub

    <Fact>
    Public Sub ResolutionShowsTheSystemsOne()
        Start.Once()
        Using a As New Answers()
            a.keep.Add(GetType(Feuille7))
            Dim checkedopt As Boolean
            WhenShownForm(Of Feuille7)(Sub(f)
                                           ' This records whether any resolution option was
                                           ' already selected when the window opened, before OK is
                                           ' pressed.
                                           checkedopt = f.Option1.Checked Or f.Option2.Checked Or f.Option3.Checked Or f.Option7.Checked
                                           f.Commande1.PerformClick()
                                       End Sub)
            PRINCIPZ.launchmod("resolution")
            ' After OK, the resolution in use equals the system's one held in resohs.
            Assert.Equal(PRINCIPZ.resohs, PRINCIPZ.resoh)
            Assert.True(checkedopt)
        End Using
    End Sub

    ' The tuning, with no file plotted first, asks for a data file: at the quit the file keeps its points and gains
    ' the tuning (axis y screen, horizontal, 2) as its last record.
    <Fact>
    Public Sub FineTuningOpensTheTuningsOnly()
        ' The points are read before the job, so the same points can be checked in the file after
        ' the quit.
        Dim xy As String = DataTests.Copie("stats/deux.xy"), pts() As Double = DataTests.Points(xy)
        DataTests.Menu()
        ' With nomreg empty no file counts as plotted, so the tuning asks for a data file, which
        ' User supplies as xy.
        PRINCIPZ.nomreg = ""
        KeepingSettings(Sub()
                            Using a As New Answers(), u As New CurvesTests.User(a, {xy})
                                a.keep.Add(GetType(Feuille7))
                                Dim tuning, others As Boolean, txt As String = ""
                                WhenShownForm(Of Feuille7)(Sub(f)
                                                               ' Only the tuning controls should be enabled.
                                                               ' Option1 and Option7 stay disabled.
                                                               tuning = f.Cadre2.Enabled And f.ListeModifiable1.Enabled
                                                               txt = f.Texte1.Text
                                                               others = f.Option1.Enabled Or f.Option7.Enabled
                                                               ' Raise calls the protected OnClick of each check
                                                               ' box, then "2" is typed into the list.
                                                               Raise(f.Coche1, "OnClick", EventArgs.Empty) : Raise(f.Coche5, "OnClick", EventArgs.Empty) : f.ListeModifiable1.Text = "2"
                                                               f.Commande1.PerformClick()
                                                           End Sub)
                                ' English is set so that Texte1 holds the words "tuning module".
                                PRINCIPZ.langue = "A"
                                PRINCIPZ.launchmod("reglage")
                                Assert.True(tuning)
                                Assert.False(others)
                                Assert.Contains("tuning module", txt)
                                ' proxbye ends the program, which is the point where the tuning is
                                ' written into the data file.
                                PRINCIPZ.proxbye()
                            End Using
                        End Sub)
        Dim b() As Byte = IO.File.ReadAllBytes(xy)
        Assert.Equal(pts, DataTests.Points(xy))
        ' The last record is 46 bytes long, and the single at byte 10 inside it holds the typed 2.
        Assert.Equal(2.0F, BitConverter.ToSingle(b, b.Length - 46 + 10))
    End Sub

    <Fact>
    Public Sub AssistanceShowsTheHelpTextOfTheLanguage()
        Start.Once()
        Using a As New Answers()
            a.keep.Add(GetType(Feuille5))
            Dim txt As New List(Of String)
            For Each lg As String In {"A", "F"}
                ' The handler is armed before launchmod, because the help window is modal. When
                ' image1 shows instead of text, an empty string is recorded.
                WhenShownForm(Of Feuille5)(Sub(f)
                                               txt.Add(If(f.image1.Visible, "", f.Texte1.Text))
                                               f.Commande1.PerformClick()
                                           End Sub)
                PRINCIPZ.langue = lg
                PRINCIPZ.launchmod("assist")
            Next
            PRINCIPZ.langue = "A"
            ' Entry 0 is the English run and entry 1 is the French run.
            Assert.StartsWith("TRACER - TECHNICAL ASSISTANCE", txt(0))
            Assert.Contains("7. HELP", txt(0))
            Assert.StartsWith("TRACER - ASSISTANCE TECHNIQUE", txt(1))
        End Using
    End Sub

    <Fact>
    Public Sub UnregisteredProgramStaysTheEvaluationEdition()
        Start.Once()
        Using a As New Answers()
            PRINCIPZ.regctl(0)
            ' A calvers result of 0 stands for the evaluation edition.
            Assert.Equal(0S, PRINCIPZ.calvers())
        End Using
        Using a As New Answers()
            ' The menu handler only sets modlaunch, and launchmod then runs that job.
            F2.mnuregister1_Click(Nothing, Nothing)
            PRINCIPZ.launchmod(PRINCIPZ.modlaunch)
            Assert.Equal(0S, PRINCIPZ.calvers())
            Assert.NotEqual("o", PRINCIPZ.regctl0)
            Assert.False(IO.File.Exists(PRINCIPZ.fuldatfile))
            ' the registration is tried once, without the About box's question
            Assert.Single(a.Seen, Function(s) s.Contains(MESSAGIZ.mess(890, 0)))
            Assert.DoesNotContain(a.Seen, Function(s) s.Contains(MESSAGIZ.mess(927, 0)))
        End Using
    End Sub

    <Fact>
    Public Sub QuitEndsTheProgramFromTheMenuTheToolbarAndTheCloseBox()
        Start.Once()
        Try
            ' the close box after a job that closes the main window again (Screen resolution)
            For Each quit As Action In {Sub()
                                            ' The French and English menus have separate items, so
                                            ' the one of the current language is clicked.
                                            If PRINCIPZ.langue = "F" Then F2.mnuresol.PerformClick() Else F2.mnuresol1.PerformClick()
                                            WhenShown(Sub() F2.Close())
                                        End Sub,
                                        Sub() If PRINCIPZ.langue = "F" Then F2.mnuquit.PerformClick() Else F2.mnuquit1.PerformClick(),
                                        Sub() Raise(F2.mainToolBar, "OnButtonClick", New ToolBarButtonClickEventArgs(F2.mainToolBar.Buttons(14)))}
                PRINCIPZ.compatclose(2) = ""
                KeepingSettings(Sub()
                                    Using a As New Answers()
                                        ' WhenShown is armed before Mainpoint, which runs the
                                        ' program until it quits. The quit action then fires once
                                        ' the main window is shown and loaded.
                                        WhenShown(quit)
                                        PRINCIPZ.Mainpoint()
                                        ' "progdied" in modlaunch shows that the program went
                                        ' through its quit path.
                                        Assert.Equal("progdied", PRINCIPZ.modlaunch)
                                    End Using
                                End Sub)
            Next
        Finally
            PRINCIPZ.initfont() ' proxdye disposed of the drawing's font and brush
        End Try
    End Sub
End Class
