' The main form's jobs as the program joins them: the real frmSS3Utilities is shown so that Load
' runs, its buttons and menu items are pressed, and a timer answers its dialogs in turn (OK where
' no answer is queued). The working folder stands for drive C: (tests/run).
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' Products key under LocalMachine. ListProduct writes one subkey per product beneath it, and
    ''' Load's detection reads those entries.
    ''' </summary>
    Private Const ProductsKey As String = "SOFTWARE\Bentley\Installed_Products"
    ''' <summary>
    ''' xunit creates a new instance for each test, so each test gets its own random temp folder,
    ''' which Dispose deletes with everything in it.
    ''' </summary>
    Private ReadOnly dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    ''' <summary>
    ''' Replies that the timer takes in order, one for each new dialog; once the queue is empty,
    ''' every dialog gets OK.
    ''' </summary>
    Private ReadOnly answers As New Queue(Of DialogResult)
    'Dialogs answered and not yet seen closed (the folder dialog's form is shown again each time)
    Private ReadOnly answered As New HashSet(Of Form)
    'The title and text of each dialog shown
    Private ReadOnly shown As New List(Of String)
    ''' <summary>
    ''' The timer ticks on the UI thread, and a modal dialog keeps pumping messages, so the timer
    ''' can answer a dialog while PerformClick or Show is still blocked inside it.
    ''' </summary>
    Private WithEvents answerTimer As New Timer With {.Interval = 20}
    Private form As frmSS3Utilities

    ''' <summary>
    ''' GlobalVariables and the settings live for the whole process, so each test resets them before
    ''' its form runs Load.
    ''' </summary>
    Public Sub New()
        'xunit starts in the tests' folder: go back to the one tests/run started in
        Environment.CurrentDirectory = Environment.GetEnvironmentVariable("PWD")
        For Each field In GetType(GlobalVariables).GetFields()
            ' CObj types the If as Object. Without it the If is Boolean, Nothing becomes False,
            ' and a boxed False would be written into the String fields.
            field.SetValue(Nothing, If(field.FieldType Is GetType(Boolean), CObj(False), Nothing))
        Next
        ' Load shows these settings in its text boxes, so they start empty unless a test sets them
        ' first.
        WindowsApplication1.My.MySettings.Default.strNORVERIO_USER = ""
        WindowsApplication1.My.MySettings.Default.strHOMEV8i = ""
        'The tests' own analytics listener, where no collector may be running
        WindowsApplication1.My.MySettings.Default("strUACollectURL") = "http://127.0.0.1:8091/collect"
    End Sub

    ''' <summary>
    ''' The timer stops before the form is disposed so it cannot answer dialogs afterwards. Passing
    ''' False makes the SOFTWARE tree deletion quiet when no test created a key.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        answerTimer.Dispose()
        form?.Dispose()
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE", False)
        Directory.Delete(dir, True)
    End Sub

    Private Sub answerTimer_Tick(sender As Object, e As EventArgs) Handles answerTimer.Tick
        ' A closed dialog may be shown again on a later click and must then count as new.
        answered.RemoveWhere(Function(f) Not f.Visible)
        Dim dialog As Form = Application.OpenForms.Cast(Of Form).LastOrDefault()
        ' The last open form is taken as the newest dialog. The main form, a hidden form, and a
        ' dialog already in answered are skipped, because HashSet.Add returns False on a
        ' duplicate.
        If dialog Is Nothing OrElse dialog Is form OrElse Not dialog.Visible OrElse Not answered.Add(dialog) Then Return
        ' Dialogs that lack the non-public msgbox_text field are recorded with empty text, for
        ' example "About …: ".
        Dim text = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        shown.Add(dialog.Text & ": " & If(text Is Nothing, "", CStr(text.GetValue(dialog))))
        ' Setting DialogResult on a modally shown form closes it, which releases the blocked call.
        dialog.DialogResult = If(answers.Count > 0, answers.Dequeue(), DialogResult.OK)
    End Sub

    ''' <summary>
    ''' Names may contain "/" for subfolders, which are created first. The file is empty and its
    ''' full path is returned.
    ''' </summary>
    Private Function MakeFile(name As String) As String
        Dim file As String = Path.Combine(dir, name)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, "")
        Return file
    End Function

    ''' <summary>
    ''' The missing-edition test lists a DisplayIcon path that is never created and expects Load to
    ''' refuse it, so only a DisplayIcon that exists counts.
    ''' </summary>
    Private Sub ListProduct(name As String, displayIcon As String)
        Using key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(ProductsKey & "\" & name)
            key.SetValue("DisplayProductName", name)
            key.SetValue("DisplayIcon", displayIcon)
        End Using
    End Sub

    'A GEOPAK install whose PathName folder holds bin\geopak.exe
    Private Sub ListGeopak(folder As String)
        MakeFile(folder & "/bin/geopak.exe")
        ' The key sits under Wow6432Node, and PathName ends in "\" so that the bin\geopak.exe made
        ' above lies below it.
        Using key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Wow6432Node\Bentley\GEOPAK\" & folder)
            key.SetValue("PathName", Path.Combine(dir, folder) & "\")
        End Using
    End Sub

    Private Sub ShowForm()
        ' Load runs inside Show and may open a dialog, so the timer has to be running before Show.
        answerTimer.Start()
        form = New frmSS3Utilities
        form.Show()
    End Sub

    Private Sub ShowInstalledForm()
        ' The DisplayIcon file exists, so Load finds an installed edition and keeps the form open.
        ListProduct("MicroStation V8i (SELECTseries 3)", MakeFile("ustation.exe"))
        ShowForm()
    End Sub

    'Presses a button or menu item (late bound), answering its dialogs in turn
    Private Sub Click(item As Object, ParamArray replies() As DialogResult)
        ' Clearing answered lets a reused dialog form be answered again on this click.
        ' PerformClick is late bound, so it works for both Buttons and ToolStripMenuItems.
        Array.ForEach(replies, AddressOf answers.Enqueue)
        answered.Clear()
        item.PerformClick()
    End Sub

    Private Function InstalledFlags() As String
        ' Gives the names of the True Boolean fields separated by spaces; the assertions compare
        ' them in declaration order.
        Return String.Join(" ", GetType(GlobalVariables).GetFields().Where(Function(f) f.FieldType Is GetType(Boolean) AndAlso CBool(f.GetValue(Nothing))).Select(Function(f) f.Name))
    End Function

    <Fact>
    Public Sub LoadFindsInstalledEditionsAndShowsSavedFolders()
        ListProduct("MicroStation V8i (SELECTseries 3)", MakeFile("ustation.exe"))
        ListGeopak("GEOPAK (SELECTseries 3)")
        WindowsApplication1.My.MySettings.Default.strNORVERIO_USER = "/prefs\"
        WindowsApplication1.My.MySettings.Default.strHOMEV8i = "/v8i\"
        ShowForm()
        Assert.Equal("binMicroStationSS3 binGEOPAKSS3", InstalledFlags())
        Assert.Equal("/prefs\", form.txtNORVERIO_USER.Text)
        Assert.Equal("/v8i\", form.txtHOMEV8i.Text)
        Assert.Empty(shown)
    End Sub

    <Fact>
    Public Sub LoadWithoutAnInstalledEditionSaysSoAndCloses()
        ListProduct("MicroStation V8i (SELECTseries 3)", Path.Combine(dir, "missing.exe"))
        ShowForm()
        ' Exactly one dialog is expected. Splitting at the first ": " drops its title and keeps
        ' the message.
        Assert.StartsWith("The required software cannot be found.", shown.Single().Split({": "}, 2, StringSplitOptions.None)(1))
        ' Load hides the form after the message instead of leaving it open.
        Assert.False(form.Visible)
    End Sub

    <Fact>
    Public Sub BrowseKeepsTheODOTcaddPreferenceFolder()
        ShowInstalledForm()
        form.FolderBrowserDialog1.SelectedPath = dir
        Click(form.btnODOTUSER)
        ' The timer answers the folder dialog with OK, and the job appends "\" to the chosen
        ' folder, so dir becomes dir & "\".
        Assert.Equal(dir & "\", WindowsApplication1.My.MySettings.Default.strNORVERIO_USER)
        Assert.Equal(dir & "\", form.txtNORVERIO_USER.Text)
    End Sub

    <Fact>
    Public Sub BrowseKeepsTheV8istdPreferenceFolderUnlessItIsTheODOTcaddOne()
        WindowsApplication1.My.MySettings.Default.strNORVERIO_USER = dir & "\"
        ShowInstalledForm()
        ' A mixed-slash path is kept as given; only "\" is added.
        form.FolderBrowserDialog1.SelectedPath = dir & "/v8i"
        Click(form.btnHOMEv8i)
        Assert.Equal(dir & "/v8i\", WindowsApplication1.My.MySettings.Default.strHOMEV8i)
        Assert.Equal(dir & "/v8i\", form.txtHOMEV8i.Text)

        ' dir.ToUpper() still counts as the same folder as the setting dir & "\", so the
        ' comparison ignores case and the trailing backslash.
        form.FolderBrowserDialog1.SelectedPath = dir.ToUpper()
        Click(form.btnHOMEv8i)
        Assert.EndsWith("The User Preference File location for V8iSTD cannot be the same as ODOTcadd", shown.Last())
        Assert.Equal("", form.txtHOMEV8i.Text)
    End Sub

    <Fact>
    Public Sub ResetODOTcaddPreferencesDeletesEveryUpfFile()
        Dim upfFiles = {MakeFile("a.upf"), MakeFile("sub/b.upf")}
        Dim other = MakeFile("sub/c.txt")
        WindowsApplication1.My.MySettings.Default.strNORVERIO_USER = dir & "\"
        ShowInstalledForm()
        ' The setting still holds the folder, but the job reads the text box, so an empty box
        ' stops it before it deletes anything.
        form.txtNORVERIO_USER.Text = ""
        Click(form.btnDeletePrefsODOTcadd)
        Assert.EndsWith("The location for the User Configuration file has not been specified", shown.Last())
        Assert.True(IO.File.Exists(upfFiles(1)))

        form.txtNORVERIO_USER.Text = dir & "\"
        Click(form.btnDeletePrefsODOTcadd)
        Assert.Equal("Reset MicroStation Preferences: Process Complete", shown.Last())
        ' .upf files are deleted in subfolders too, while other files stay.
        Assert.False(upfFiles.Any(AddressOf IO.File.Exists))
        Assert.True(IO.File.Exists(other))
    End Sub

    <Fact>
    Public Sub ResetV8istdPreferencesDeletesEveryUpfFileAfterOK()
        Dim upf = MakeFile("sub/a.upf")
        Dim other = MakeFile("b.txt")
        WindowsApplication1.My.MySettings.Default.strHOMEV8i = dir & "\"
        ShowInstalledForm()
        ' Cancel on the confirmation leaves the files in place; the second click is confirmed by
        ' the default OK.
        Click(form.btnResetPrefsV8istd, DialogResult.Cancel)
        Assert.True(IO.File.Exists(upf))

        Click(form.btnResetPrefsV8istd)
        Assert.Equal("Reset MicroStation Preferences: Process Complete", shown.Last())
        Assert.False(IO.File.Exists(upf))
        Assert.True(IO.File.Exists(other))
    End Sub

    <Fact>
    Public Sub KillMicroStationEndsTheCadPrograms()
        ShowInstalledForm()
        Dim programs = {"ustation", "geopak", "powergeopak"}.Select(
            Function(name)
                ' Copies of sleep take the names of the programs the job ends, so each process
                ' matches by name and would otherwise sleep for 30 seconds.
                IO.File.Copy("/bin/sleep", Path.Combine(dir, name))
                Return Process.Start(Path.Combine(dir, name), "30")
            End Function).ToList()
        Click(form.btnKill)
        Assert.All(programs, Sub(program) Assert.True(program.WaitForExit(5000)))
    End Sub

    <Fact>
    Public Sub CleanTempDeletesEveryFileAndKeepsTheFolders()
        Directory.CreateDirectory("C:/Temp/sub")
        IO.File.WriteAllText("C:/Temp/a.txt", "")
        IO.File.WriteAllText("C:/Temp/sub/b.dat", "")
        IO.File.WriteAllText("C:/Temp/rsc/c.rsc", "")
        ShowInstalledForm()
        Click(form.btnDeleteLocalTemp)
        Assert.Equal("Clean Local Temp Utility: Process Complete", shown.Last())
        Assert.Empty(Directory.GetFiles("C:/Temp", "*", SearchOption.AllDirectories))
        ' These folders are expected to remain afterwards, including scr, sketchupimage and tmp,
        ' which this test never creates.
        Assert.All({"sub", "rsc", "scr", "sketchupimage", "tmp"}, Sub(folder) Assert.True(Directory.Exists("C:/Temp/" & folder)))
    End Sub

    <Fact>
    Public Sub DeleteRscFilesDeletesOnlyTopLevelRscFiles()
        Directory.CreateDirectory("C:/Temp/rsc/deep")
        ' Files directly in C:/Temp and C:/Temp/rsc are removed; rsc/deep is below the level the
        ' job clears.
        Dim deleted = {"C:/Temp/a.rsc", "C:/Temp/rsc/b.rsc"}
        Dim kept = {"C:/Temp/a.txt", "C:/Temp/rsc/deep/c.rsc"}
        For Each file In deleted.Concat(kept)
            IO.File.WriteAllText(file, "")
        Next
        ShowInstalledForm()
        Click(form.btnDeleteRSCFiles)
        Assert.Equal("Delete RSC Files: Process Complete", shown.Last())
        Assert.False(deleted.Any(AddressOf IO.File.Exists))
        Assert.True(kept.All(AddressOf IO.File.Exists))
    End Sub

    <Fact>
    Public Sub DocumentationOpensTheHelpFileOfTheODOTcaddFolder()
        ShowInstalledForm()
        form.FolderBrowserDialog1.SelectedPath = dir
        ' The replies go to the dialogs in the order they appear. The assertions expect the second
        ' dialog to ask for the folder and the last to report it unset, which leaves strODOTcadd
        ' empty.
        Click(form.InformationToolStripMenuItem, DialogResult.OK, DialogResult.OK, DialogResult.Cancel)
        Assert.EndsWith("Please select the ODOTcadd folder.", shown(1))
        Assert.EndsWith("The ODOTcadd folder location must be specified before using this application", shown.Last())

        GlobalVariables.strODOTcadd = "/ODOTcadd\"
        Click(form.InformationToolStripMenuItem)
        ' The help path is strODOTcadd followed directly by the Standards subpath, so strODOTcadd
        ' must end in "\".
        Assert.EndsWith("Help file not found:" & vbNewLine & "/ODOTcadd\Standards\NORVERIO\Utilities\Documentation\MelvaLor.pdf", shown.Last())
    End Sub

    <Fact>
    Public Sub AboutOpensTheAboutBox()
        ShowInstalledForm()
        Click(form.AboutToolStripMenuItem)
        ' The about box has no msgbox_text, so nothing follows ": ".
        Assert.Equal("About ODOTcadd - MicroStation Utilities: ", shown.Single())
    End Sub

    <Fact>
    Public Sub JobsReportTheirStartAndEndToAnalytics()
        Dim hits As New Concurrent.ConcurrentQueue(Of String)
        Using listener As New Net.HttpListener
            ' The prefix matches the collect address the constructor writes into the settings.
            listener.Prefixes.Add("http://127.0.0.1:8091/collect/")
            listener.Start()
            Threading.Tasks.Task.Run(
                Sub()
                    Do
                        Dim context = listener.GetContext()
                        ' Each request body is queued as one hit. Disposing the listener at End
                        ' Using makes GetContext throw, which ends this loop.
                        hits.Enqueue(New StreamReader(context.Request.InputStream).ReadToEnd())
                        context.Response.Close()
                    Loop
                End Sub)
            ShowInstalledForm()
            ' The start hit is posted before the job's confirmation is answered with Cancel, and
            ' the end hit still follows.
            Click(form.btnKill, DialogResult.Cancel)
        End Using
        Dim kill = hits.Where(Function(hit) hit.Contains("&ea=MicroStationUtilities.KillMicroStation&")).ToList()
        Assert.Equal(2, kill.Count)
        ' postHit waits for the response, so the hits arrive in order: start first, then end.
        Assert.Matches("^v=1&tid=UA-00000000-1&cid=[-0-9a-f]+&t=event&ea=MicroStationUtilities.KillMicroStation&sc=start$", kill(0))
        Assert.EndsWith("&sc=end", kill(1))
    End Sub

    'The rules that Load's detection and the folder choice rest on
    <Fact>
    Public Sub SeriesTenIsNotTakenForSeriesTwo()
        ListProduct("Power GEOPAK V8i (SELECTseries 10)", MakeFile("powergeopak.exe"))
        ListGeopak("GEOPAK (SELECTseries 10)")
        ListProduct("MicroStation V8i (SELECTseries 4)", MakeFile("ustation.exe"))
        ShowForm()
        ' Only the SS4 and SS10 flags are set; neither SELECTseries 10 entry sets a series 2 or
        ' series 3 flag.
        Assert.Equal("binMicroStationSS4 binGEOPAKSS10 binPowerGEOPAKSS10", InstalledFlags())
    End Sub

    <Fact>
    Public Sub AMissingGeopakKeyStillLeavesTheMicroStationFlag()
        ShowInstalledForm()
        ' With no GEOPAK PathName key, the flag found from the products key remains, and the form
        ' stays open.
        Assert.Equal("binMicroStationSS3", InstalledFlags())
        Assert.True(form.Visible)
    End Sub

    <Fact>
    Public Sub TheODOTcaddFolderIsTakenInAnyCase()
        ShowInstalledForm()
        form.FolderBrowserDialog1.SelectedPath = dir & "\odotcadd"
        Click(form.InformationToolStripMenuItem)
        ' A lowercase odotcadd folder is accepted as it is, and "\" is appended.
        Assert.Equal(dir & "\odotcadd\", GlobalVariables.strODOTcadd)
        Assert.EndsWith("Help file not found:" & vbNewLine & dir & "\odotcadd\Standards\NORVERIO\Utilities\Documentation\MelvaLor.pdf", shown.Last())
    End Sub
End Class
