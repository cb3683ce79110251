''' <summary>
''' Finds which editions of several desktop programs are installed, records their paths and flags in
''' GlobalVariables, and offers buttons that reset local folders and preference files. Load reads
''' two registry areas through the WMI StdRegProv provider. It turns the values it finds into the
''' strPath* and strProgramPathGK* globals, then into bin* flags by checking that the files exist.
''' If no qualifying flag is set, Load asks the form to close. The folder-picker functions share
''' FolderBrowserDialog1 and write the chosen paths into globals, My.Settings and text boxes, and
''' the reset buttons read those paths back. Each maintenance action calls registerUA with an action
''' name when UA.GAnalyticsCheck is True, then calls postAppKill and tearDown on the object it gets
''' back.
''' </summary>
Public Class frmSS3Utilities
    Private Sub frmSS3Utilities_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim objWMIService As Object
        Dim objSubkey As Object
        Dim arrSubkeys() As Object
        Dim strComputer As String
        Dim strKeyPath As String
        Dim strProductName As String
        Dim arrSoftwareKeys() As Object
        Dim strSoftwareKeyPath As String
        Dim strSoftwareEntry As Object
        ' In a WMI moniker "." means the local machine, so every registry read below looks at this
        ' computer only.
        strComputer = "."
        ' The provider is held as a late-bound Object, so EnumKey and GetStringValue are resolved
        ' at run time and their ByRef output arguments are filled through COM.
        objWMIService = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & strComputer & "\root\default:StdRegProv")
        strKeyPath = "SOFTWARE\Bentley\Installed_Products"
        ' &H80000002 is HKEY_LOCAL_MACHINE. EnumKey fills arrSubkeys with the subkey names under
        ' strKeyPath. Without that key no edition can be found, so a failure goes to eh.
        On Error GoTo eh
        ' EnumKey returns 0 on success. Any nonzero code, or an exception, jumps to eh, which lies
        ' past the GEOPAK key loop as well, so that second enumeration is skipped too and only the
        ' file checks run.
        If objWMIService.EnumKey(&H80000002, strKeyPath, arrSubkeys) <> 0 Then GoTo eh
        ' Turns the handler off again so errors raised later in Load are not sent to eh.
        On Error GoTo 0

        ' arrSubkeys holds only the names of the direct subkeys, so each name is joined onto
        ' strKeyPath to form the full path that is read.
        For Each objSubkey In arrSubkeys
            ' Each subkey is read under Resume Next, so a subkey that lacks a value or fails to
            ' read does not end the loop.
            On Error Resume Next
            'For each folder (such as MicroStation V8i (SELECTseries 3)), check if there is a key named DisplayProductName
            objWMIService.GetStringValue(&H80000002, strKeyPath & "\" & objSubkey, "DisplayProductName", strProductName)
            'Now, look inside the folder named MicroStation V8i (SELECTseries 3) and retrieve the value of DisplayIcon

            'Log the Install locations in the Global Variables
            If strProductName = "MicroStation V8i (SELECTseries 3)" Then
                ' The DisplayIcon value is written straight into the global through the output
                ' argument. Later it is passed to FileExists, so only a value that is the path of
                ' an existing file sets binMicroStationSS3.
                objWMIService.GetStringValue(&H80000002, strKeyPath & "\" & objSubkey, "DisplayIcon", GlobalVariables.strPathMS3)
            ElseIf strProductName = "MicroStation V8i (SELECTseries 4)" Then
                objWMIService.GetStringValue(&H80000002, strKeyPath & "\" & objSubkey, "DisplayIcon", GlobalVariables.strPathMS4)
            ElseIf strProductName = "MicroStation V8i (SELECTseries 10)" Then
                objWMIService.GetStringValue(&H80000002, strKeyPath & "\" & objSubkey, "DisplayIcon", GlobalVariables.strPathMS10)
            ElseIf strProductName = "Power GEOPAK V8i (SELECTseries 2)" Then
                objWMIService.GetStringValue(&H80000002, strKeyPath & "\" & objSubkey, "DisplayIcon", GlobalVariables.strPathPG2)
            ElseIf strProductName = "Power GEOPAK V8i (SELECTseries 3)" Then
                objWMIService.GetStringValue(&H80000002, strKeyPath & "\" & objSubkey, "DisplayIcon", GlobalVariables.strPathPG3)
            ElseIf strProductName = "Power GEOPAK V8i (SELECTseries 4)" Then
                objWMIService.GetStringValue(&H80000002, strKeyPath & "\" & objSubkey, "DisplayIcon", GlobalVariables.strPathPG4)
            ElseIf strProductName = "Power GEOPAK V8i (SELECTseries 10)" Then
                objWMIService.GetStringValue(&H80000002, strKeyPath & "\" & objSubkey, "DisplayIcon", GlobalVariables.strPathPG10)
            End If
            ' Turns the handler off before the next subkey, so the next pass has to set Resume
            ' Next again.
            On Error GoTo 0
        Next

        'The following section is a workaround to deal with PowerGEOPAK and GEOPAK products creating unique registry entries each time they are reinstalled.
        'Look inside the key and get the value of PathName
        objWMIService = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & strComputer & "\root\default:StdRegProv")
        ' Under this key the subkey names are not matched. Each edition is told apart by the text
        ' of its PathName value, which is why the loop below uses Like patterns.
        strSoftwareKeyPath = "SOFTWARE\Wow6432Node\Bentley\GEOPAK"
        ' If the GEOPAK key cannot be enumerated (an error, or a failure code), control jumps to
        ' eh, which skips the PathName loop, so the detection checks below still run.
        On Error GoTo eh
        ' Same success test as the first enumeration. Here a failure only skips the PathName loop,
        ' because eh comes straight after it.
        If objWMIService.EnumKey(&H80000002, strSoftwareKeyPath, arrSoftwareKeys) <> 0 Then GoTo eh
        ' GoTo 0 disables the handler, and GoTo -1 clears any error state still active, so the
        ' loop below begins with no handler in effect.
        On Error GoTo 0
        On Error GoTo -1

        ' Each entry is a subkey name, and it is joined onto strSoftwareKeyPath the same way the
        ' first loop joins names onto strKeyPath.
        For Each strSoftwareEntry In arrSoftwareKeys
            On Error Resume Next
            ' strProductName is reused here to hold the PathName text, which is only tested
            ' against the patterns and then read again into the matching global.
            objWMIService.GetStringValue(&H80000002, strSoftwareKeyPath & "\" & strSoftwareEntry, "PathName", strProductName)
            ' Like treats the parentheses as plain characters and * as any run of text. For
            ' example, "D:\Apps\Pak (SELECTseries 3)\" fails this test and matches the next
            ' branch, and "(SELECTseries 10)" never matches "*(SELECTseries 2)*" because the
            ' closing parenthesis is part of each pattern.
            If strProductName Like "*(SELECTseries 2)*" Then
                ' The path is joined directly to "bin\geopak.exe" further down, so it must end
                ' with a backslash. "D:\Apps\Pak (SELECTseries 2)\" becomes "D:\Apps\Pak
                ' (SELECTseries 2)\bin\geopak.exe".
                objWMIService.GetStringValue(&H80000002, strSoftwareKeyPath & "\" & strSoftwareEntry, "PathName", GlobalVariables.strProgramPathGK2)
            ElseIf strProductName Like "*(SELECTseries 3)*" Then
                objWMIService.GetStringValue(&H80000002, strSoftwareKeyPath & "\" & strSoftwareEntry, "PathName", GlobalVariables.strProgramPathGK3)
            ElseIf strProductName Like "*(SELECTseries 4)*" Then
                objWMIService.GetStringValue(&H80000002, strSoftwareKeyPath & "\" & strSoftwareEntry, "PathName", GlobalVariables.strProgramPathGK4)
            ElseIf strProductName Like "*(SELECTseries 10)*" Then
                objWMIService.GetStringValue(&H80000002, strSoftwareKeyPath & "\" & strSoftwareEntry, "PathName", GlobalVariables.strProgramPathGK10)
            End If
            On Error GoTo 0
        Next
' Reached either by falling out of the GEOPAK loop or by a jump from a failed enumeration. In both
' cases the checks below run.
eh:     On Error GoTo 0
        ' GoTo -1 clears the active error after a jump, so that a later On Error statement can
        ' take effect and no error is still treated as being handled.
        On Error GoTo -1

        'Set Global Variable for MicroStation SS3
        If My.Computer.FileSystem.FileExists(GlobalVariables.strPathMS3) Then
            ' Flags in this form are only ever set to True. A flag set earlier by other code stays
            ' set even if the check here fails.
            GlobalVariables.binMicroStationSS3 = True
            ' The GK flags are only tested inside one of the three strPathMS* blocks. When none of
            ' those files exists, every binGEOPAKSS* flag keeps its earlier value.
            If My.Computer.FileSystem.FileExists(GlobalVariables.strProgramPathGK2 + "bin\geopak.exe") Then
                GlobalVariables.binGEOPAKSS2 = True
            End If
            If My.Computer.FileSystem.FileExists(GlobalVariables.strProgramPathGK3 + "bin\geopak.exe") Then
                GlobalVariables.binGEOPAKSS3 = True
            End If
            If My.Computer.FileSystem.FileExists(GlobalVariables.strProgramPathGK4 + "bin\geopak.exe") Then
                GlobalVariables.binGEOPAKSS4 = True
            End If
            If My.Computer.FileSystem.FileExists(GlobalVariables.strProgramPathGK10 + "bin\geopak.exe") Then
                GlobalVariables.binGEOPAKSS10 = True
            End If
        End If
        'Set Global Variable for MicroStation SS4
        If My.Computer.FileSystem.FileExists(GlobalVariables.strPathMS4) Then
            ' The same four GK checks are repeated for each MS edition. Because they only set
            ' True, running them again under a second edition does no harm.
            GlobalVariables.binMicroStationSS4 = True
            If My.Computer.FileSystem.FileExists(GlobalVariables.strProgramPathGK2 + "bin\geopak.exe") Then
                GlobalVariables.binGEOPAKSS2 = True
            End If
            If My.Computer.FileSystem.FileExists(GlobalVariables.strProgramPathGK3 + "bin\geopak.exe") Then
                GlobalVariables.binGEOPAKSS3 = True
            End If
            If My.Computer.FileSystem.FileExists(GlobalVariables.strProgramPathGK4 + "bin\geopak.exe") Then
                GlobalVariables.binGEOPAKSS4 = True
            End If
            If My.Computer.FileSystem.FileExists(GlobalVariables.strProgramPathGK10 + "bin\geopak.exe") Then
                GlobalVariables.binGEOPAKSS10 = True
            End If
        End If
        'Set Global Variable for MicroStation SS10
        If My.Computer.FileSystem.FileExists(GlobalVariables.strPathMS10) Then
            ' Third copy of the block. Any edition file that exists is enough to run the GK
            ' checks.
            GlobalVariables.binMicroStationSS10 = True
            If My.Computer.FileSystem.FileExists(GlobalVariables.strProgramPathGK2 + "bin\geopak.exe") Then
                GlobalVariables.binGEOPAKSS2 = True
            End If
            If My.Computer.FileSystem.FileExists(GlobalVariables.strProgramPathGK3 + "bin\geopak.exe") Then
                GlobalVariables.binGEOPAKSS3 = True
            End If
            If My.Computer.FileSystem.FileExists(GlobalVariables.strProgramPathGK4 + "bin\geopak.exe") Then
                GlobalVariables.binGEOPAKSS4 = True
            End If
            If My.Computer.FileSystem.FileExists(GlobalVariables.strProgramPathGK10 + "bin\geopak.exe") Then
                GlobalVariables.binGEOPAKSS10 = True
            End If
        End If
        'Set Global Variable for PowerGEOPAK SS2
        If My.Computer.FileSystem.FileExists(GlobalVariables.strPathPG2) Then
            ' The strPathPG* flags stand alone and do not depend on any MS edition being found.
            GlobalVariables.binPowerGEOPAKSS2 = True
        End If
        'Set Global Variable for PowerGEOPAK SS3
        If My.Computer.FileSystem.FileExists(GlobalVariables.strPathPG3) Then
            GlobalVariables.binPowerGEOPAKSS3 = True
        End If
        'Set Global Variable for PowerGEOPAK SS4
        If My.Computer.FileSystem.FileExists(GlobalVariables.strPathPG4) Then
            GlobalVariables.binPowerGEOPAKSS4 = True
        End If
        'Set Global Variable for PowerGEOPAK SS10
        If My.Computer.FileSystem.FileExists(GlobalVariables.strPathPG10) Then
            GlobalVariables.binPowerGEOPAKSS10 = True
        End If

        'Make sure the software is installed
        If (GlobalVariables.binMicroStationSS3 Or GlobalVariables.binMicroStationSS4 Or GlobalVariables.binMicroStationSS10 _
            Or GlobalVariables.binPowerGEOPAKSS2 Or GlobalVariables.binPowerGEOPAKSS3 Or GlobalVariables.binPowerGEOPAKSS4 Or GlobalVariables.binPowerGEOPAKSS10) = False Then
            ' The Or chain covers the three MS flags and the four PowerGEOPAK flags. A GEOPAK flag
            ' alone never counts as installed software, because GEOPAK flags are only set inside
            ' an MS block.
            MsgBox("The required software cannot be found." + vbNewLine + vbNewLine +
                                  "Please install either:" + "MicroStation V8i (SELECTseries 3)" + vbNewLine + "or" + vbNewLine + "MicroStation V8i (SELECTseries 4)" + vbNewLine +
                                  "or" + vbNewLine + "MicroStation V8i (SELECTseries 10)" + vbNewLine + "or" + vbNewLine + "PowerGEOPAK V8i (SELECTseries 3)" + vbNewLine + "or" + vbNewLine + "PowerGEOPAK V8i (SELECTseries 4)" + vbNewLine + "or" + vbNewLine + "PowerGEOPAK V8i (SELECTseries 10)" + vbNewLine + vbNewLine +
                                  "The application will now close.")
            ' Close returns to this method, so the rest of Load still runs after the message
            ' before the form goes away.
            Me.Close()
        End If

        'Set the path for ODOTcadd
        If My.Computer.FileSystem.DirectoryExists("I:\ODOTcadd") Then
            ' I: is tested before C:, so I: wins when both folders exist. The trailing backslash
            ' lets other code append relative paths, such as the help-file path in
            ' InformationToolStripMenuItem_Click.
            GlobalVariables.strODOTcadd = "I:\ODOTcadd\"
            txtODOTcadd.Text = GlobalVariables.strODOTcadd
        ElseIf My.Computer.FileSystem.DirectoryExists("C:\ODOTcadd") Then
            ' If neither folder exists, GlobalVariables.strODOTcadd and txtODOTcadd are left as
            ' they are, and the Information menu will later ask for the folder.
            GlobalVariables.strODOTcadd = "C:\ODOTcadd\"
            txtODOTcadd.Text = GlobalVariables.strODOTcadd
        End If

        'Set NORVERIO_USER from the settings variables
        txtNORVERIO_USER.Text = My.Settings.strNORVERIO_USER
        'Set the NORVERIO PreciseCADD user settings
        txtHOMEV8i.Text = My.Settings.strHOMEV8i

        'Check UA
        Dim newUA As New cUAMeasure
        ' registerUA is called only when GAnalyticsCheck is True. Otherwise newUA keeps the
        ' instance created by As New on the line above.
        If UA.GAnalyticsCheck = True Then
            newUA = registerUA("MicroStationUtilities.Open")
        End If
        ' The cleanup calls are skipped only when newUA is Nothing. Because newUA starts as a New
        ' instance, they also run when GAnalyticsCheck is False.
        If newUA Is Nothing Then
        Else
            newUA.postAppKill()
            newUA.tearDown()
            newUA = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Returns False only when a folder is picked whose last name is not ODOTcadd in any letter
    ''' case. Cancelling returns True and only warns when txtODOTcadd is still empty.
    ''' </summary>
    Private Function getODOTcadd() As Boolean
        Dim Dirs() As String
        Dim msg As String
        getODOTcadd = True
        FolderBrowserDialog1.Description = "Please select the root level ""ODOTcadd"" folder containing the NORVERIO CADD Standards"
        FolderBrowserDialog1.ShowNewFolderButton = False
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Splitting on "\" leaves the folder's own name as the last element.
            ' "D:\Work\odotcadd" gives "odotcadd", which UCase turns into "ODOTCADD" and accepts.
            ' A drive root such as "C:\" splits to "C:" and "", so it is rejected.
            Dirs = Split(FolderBrowserDialog1.SelectedPath, "\")
            If UCase(Dirs(UBound(Dirs))) <> "ODOTCADD" Then
                msg = "You selected the following folder: " & vbNewLine
                msg = msg & FolderBrowserDialog1.SelectedPath & " " & vbNewLine
                msg = msg & "Please select the ODOTcadd folder."
                MsgBox(msg)
                getODOTcadd = False
            Else
                ' A trailing backslash is added so that the stored value has the same form as the
                ' paths Load sets.
                strODOTcadd = FolderBrowserDialog1.SelectedPath & "\"
                txtODOTcadd.Text = strODOTcadd
            End If
        Else
            If txtODOTcadd.Text = "" Then
                MsgBox("The ODOTcadd folder location must be specified before using this application")
            End If
        End If
    End Function

    ''' <summary>
    ''' Always returns True. The description text changes only when an SS3 or SS4 flag is set;
    ''' otherwise the dialog keeps whatever description it last showed.
    ''' </summary>
    Private Function getNORVERIO_USER() As Boolean
        getNORVERIO_USER = True
        If (binGEOPAKSS3 Or binPowerGEOPAKSS3) Then
            FolderBrowserDialog1.Description = "Select the folder containing the SS3 User Preference files. Typically w:\ODOTcadd_User for NORVERIO Users."
        ElseIf (binGEOPAKSS4 Or binPowerGEOPAKSS4) Then
            FolderBrowserDialog1.Description = "Select the folder containing the SS4 User Preference files. Typically w:\ODOTcadd_User for NORVERIO Users."
        End If

        FolderBrowserDialog1.ShowNewFolderButton = True
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The path is saved in My.Settings with a trailing backslash. Load copies it back into
            ' txtNORVERIO_USER, and the reset button deletes files under it.
            My.Settings.strNORVERIO_USER = FolderBrowserDialog1.SelectedPath & "\"
            txtNORVERIO_USER.Text = My.Settings.strNORVERIO_USER
        Else
            If txtNORVERIO_USER.Text = "" Then
                MsgBox("The User Preference folder location must be specified before using this application")
            End If
        End If
    End Function

    ''' <summary>
    ''' Works like getODOTcadd, but checks for a last folder name of ODOTstd and fills strODOTstd
    ''' and txtODOTstd. Load never fills txtODOTstd, so this text box starts empty.
    ''' </summary>
    Private Function getODOTstd() As Boolean
        Dim Dirs() As String
        Dim msg As String
        getODOTstd = True
        FolderBrowserDialog1.Description = "Please select the root level ""ODOTstd"" folder containing the legacy NORVERIO V8istd CADD Standards"
        FolderBrowserDialog1.ShowNewFolderButton = False
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dirs = Split(FolderBrowserDialog1.SelectedPath, "\")
            If UCase(Dirs(UBound(Dirs))) <> "ODOTSTD" Then
                msg = "You selected the following folder: " & vbNewLine
                msg = msg & FolderBrowserDialog1.SelectedPath & " " & vbNewLine
                msg = msg & "Please select the ODOTstd folder."
                MsgBox(msg)
                getODOTstd = False
            Else
                strODOTstd = FolderBrowserDialog1.SelectedPath & "\"
                txtODOTstd.Text = strODOTstd
            End If
        Else
            If txtODOTstd.Text = "" Then
                MsgBox("The ODOTstd folder location must be specified before using this application")
            End If
        End If
    End Function

    ''' <summary>
    ''' Always returns True. A picked folder equal to txtNORVERIO_USER, compared in upper case, is
    ''' refused. For example, "W:\Prefs\" against "w:\prefs\" is refused, and both the setting and
    ''' txtHOMEV8i are then cleared.
    ''' </summary>
    Private Function getV8iUser() As Boolean
        getV8iUser = True
        FolderBrowserDialog1.Description = "Select the folder containing the V8iSTD User Preference files. Typically w:\ODOTV8iSS3 for NORVERIO Users"
        FolderBrowserDialog1.ShowNewFolderButton = True
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            My.Settings.strHOMEV8i = FolderBrowserDialog1.SelectedPath & "\"
            ' Both sides end with the backslash that the pickers append, so the same folder
            ' compares equal whichever picker set it.
            If UCase(My.Settings.strHOMEV8i) = UCase(txtNORVERIO_USER.Text) Then
                My.Settings.strHOMEV8i = ""
                txtHOMEV8i.Text = ""
                Beep()
                MsgBox("The User Preference File location for V8iSTD cannot be the same as ODOTcadd")
            Else
                txtHOMEV8i.Text = My.Settings.strHOMEV8i
            End If
        Else
            If txtHOMEV8i.Text = "" Then
                MsgBox("The User Preference folder location must be specified before using this application")
            End If
        End If
    End Function

    ''' <summary>
    ''' The Boolean results of the picker functions are ignored by all four button handlers.
    ''' </summary>
    Private Sub btnGetODOTcadd_Click(sender As Object, e As EventArgs) Handles btnGetODOTcadd.Click
        getODOTcadd()
    End Sub

    Private Sub btnODOTUSER_Click(sender As Object, e As EventArgs) Handles btnODOTUSER.Click
        getNORVERIO_USER()
    End Sub

    Private Sub btnODOTstd_Click(sender As Object, e As EventArgs) Handles btnODOTstd.Click
        getODOTstd()
    End Sub

    Private Sub btnHOMEv8i_Click(sender As Object, e As EventArgs) Handles btnHOMEv8i.Click
        getV8iUser()
    End Sub

    ''' <summary>
    ''' After confirmation, closes the listed programs, deletes every file under C:\Temp including
    ''' subfolders, and makes sure the four working subfolders exist.
    ''' </summary>
    Private Sub btnDeleteLocalTemp_Click(sender As Object, e As EventArgs) Handles btnDeleteLocalTemp.Click
        Dim msg As String
        Dim Response As Object
        Const strMsg = "Clean Local Temp Utility"

        msg = "NORVERIO CADD Services - Clean Local Temp Utility." + vbNewLine + vbNewLine
        msg += "Running this function will clean your local temp directory: C:\Temp." + vbNewLine + vbNewLine
        msg += "It will also close MicroStation if it is running." + vbNewLine + vbNewLine
        msg += "Select OK to continue."

        Response = MsgBox(msg, MsgBoxStyle.OkCancel, strMsg)
        If Response = MsgBoxResult.Ok Then
            ' Wait is True, so each taskkill finishes before the next one starts and before any
            ' file is deleted. A program that is not running does not stop the sequence, because
            ' Shell only returns taskkill's exit code.
            Shell("Taskkill /im ustation.exe", vbMinimizedFocus, True)
            Shell("Taskkill /im geopak.exe", vbMinimizedFocus, True)
            Shell("Taskkill /im powergeopak.exe", vbMinimizedFocus, True)
            Shell("Taskkill /im BentleyView.exe", vbMinimizedFocus, True)
            Shell("Taskkill /im Navigator.exe", vbMinimizedFocus, True)
        Else    'btnCancel
            Exit Sub
        End If

        'Check UA
        Dim newUA As New cUAMeasure
        If UA.GAnalyticsCheck = True Then
            newUA = registerUA("MicroStationUtilities.CleanCTemp")
        End If

        'Delete files within C:\Temp
        If My.Computer.FileSystem.DirectoryExists("C:\Temp") Then
            ' "*.*" with SearchAllSubDirectories lists files at every depth. Only files are
            ' deleted, so the folders themselves remain.
            For Each foundFile As String In My.Computer.FileSystem.GetFiles("C:\Temp", FileIO.SearchOption.SearchAllSubDirectories, "*.*")
                Try
                    My.Computer.FileSystem.DeleteFile(foundFile)
                Catch ex1 As Exception
                    ' The catch is inside the loop, so one message box appears for each file that
                    ' cannot be deleted, and the loop goes on with the rest.
                    MsgBox("Error: Unable to remove old files from C:\Temp")
                End Try
            Next
            'Create TEMP Subdirectories if does not exist
            Try
                ' CreateDirectory raises no error for a folder that already exists. All four calls
                ' share one Try, so the first failure skips the ones after it.
                My.Computer.FileSystem.CreateDirectory("C:\Temp\rsc")
                My.Computer.FileSystem.CreateDirectory("C:\Temp\scr")
                My.Computer.FileSystem.CreateDirectory("C:\Temp\sketchupimage")
                My.Computer.FileSystem.CreateDirectory("C:\Temp\tmp")
            Catch ex As Exception
                MsgBox("Error: Unable to create the sub-folders for C:\Temp")
            End Try
        Else
            Try
                ' C:\Temp is created first. The four subfolder calls below it then match those in
                ' the branch above.
                My.Computer.FileSystem.CreateDirectory("C:\Temp")
                My.Computer.FileSystem.CreateDirectory("C:\Temp\rsc")
                My.Computer.FileSystem.CreateDirectory("C:\Temp\scr")
                My.Computer.FileSystem.CreateDirectory("C:\Temp\sketchupimage")
                My.Computer.FileSystem.CreateDirectory("C:\Temp\tmp")
            Catch ex As Exception
                MsgBox("Error: Unable to create the folder C:\Temp")
            End Try
        End If

        'close the UA session
        If newUA Is Nothing Then
        Else
            newUA.postAppKill()
            newUA.tearDown()
            newUA = Nothing
        End If

        ' Shown whenever the user confirmed, even after one or more error boxes.
        MsgBox("Process Complete", MsgBoxStyle.OkOnly, strMsg)
    End Sub

    ''' <summary>
    ''' Same flow as the local temp cleanup, but it deletes only *.rsc files at the top level of
    ''' C:\Temp and of C:\Temp\rsc.
    ''' </summary>
    Private Sub btnDeleteRSCFiles_Click(sender As Object, e As EventArgs) Handles btnDeleteRSCFiles.Click
        Dim msg As String
        Dim Response As Object
        Const strMsg = "Delete RSC Files"

        msg = "NORVERIO CADD Services - Delete RSC Files." + vbNewLine + vbNewLine
        msg += "Running this function will delete all .rsc files in your local temp directory: C:\Temp and C:\Temp\rsc." + vbNewLine + vbNewLine
        msg += "It will also close MicroStation if it is running." + vbNewLine + vbNewLine
        msg += "Select OK to continue."

        Response = MsgBox(msg, MsgBoxStyle.OkCancel, strMsg)
        If Response = MsgBoxResult.Ok Then
            Shell("Taskkill /im ustation.exe", vbMinimizedFocus, True)
            Shell("Taskkill /im geopak.exe", vbMinimizedFocus, True)
            Shell("Taskkill /im powergeopak.exe", vbMinimizedFocus, True)
            Shell("Taskkill /im BentleyView.exe", vbMinimizedFocus, True)
            Shell("Taskkill /im Navigator.exe", vbMinimizedFocus, True)
        Else    'btnCancel
            Exit Sub
        End If

        'Check UA
        Dim newUA As New cUAMeasure
        If UA.GAnalyticsCheck = True Then
            newUA = registerUA("MicroStationUtilities.DeleteRSC")
        End If

        'Delete files within C:\Temp
        If My.Computer.FileSystem.DirectoryExists("C:\Temp") Then
            ' SearchTopLevelOnly means .rsc files in any other subfolder, including those inside
            ' C:\Temp\rsc, are left in place.
            For Each foundFile As String In My.Computer.FileSystem.GetFiles("C:\Temp", FileIO.SearchOption.SearchTopLevelOnly, "*.rsc")
                Try
                    My.Computer.FileSystem.DeleteFile(foundFile)
                Catch ex1 As Exception
                    MsgBox("Error: Unable to remove old files from C:\Temp")
                End Try
            Next
            ' C:\Temp\rsc is checked separately because it might not exist yet, even when C:\Temp
            ' does.
            If My.Computer.FileSystem.DirectoryExists("C:\Temp\rsc") Then
                For Each foundFile As String In My.Computer.FileSystem.GetFiles("C:\Temp\rsc", FileIO.SearchOption.SearchTopLevelOnly, "*.rsc")
                    Try
                        My.Computer.FileSystem.DeleteFile(foundFile)
                    Catch ex1 As Exception
                        MsgBox("Error: Unable to remove old files from C:\Temp\rsc")
                    End Try
                Next
            End If
            'Recreate TEMP Subdirectories if they didn't exist
            Try
                My.Computer.FileSystem.CreateDirectory("C:\Temp\rsc")
                My.Computer.FileSystem.CreateDirectory("C:\Temp\scr")
                My.Computer.FileSystem.CreateDirectory("C:\Temp\sketchupimage")
                My.Computer.FileSystem.CreateDirectory("C:\Temp\tmp")
            Catch ex As Exception
                MsgBox("Error: Unable to create the sub-folders for C:\Temp")
            End Try
        Else
            Try
                My.Computer.FileSystem.CreateDirectory("C:\Temp")
                My.Computer.FileSystem.CreateDirectory("C:\Temp\rsc")
                My.Computer.FileSystem.CreateDirectory("C:\Temp\scr")
                My.Computer.FileSystem.CreateDirectory("C:\Temp\sketchupimage")
                My.Computer.FileSystem.CreateDirectory("C:\Temp\tmp")
            Catch ex As Exception
                MsgBox("Error: Unable to create C:\Temp")
            End Try
        End If

        'close the UA session
        If newUA Is Nothing Then
        Else
            newUA.postAppKill()
            newUA.tearDown()
            newUA = Nothing
        End If

        MsgBox("Process Complete", MsgBoxStyle.OkOnly, strMsg)
    End Sub

    ''' <summary>
    ''' Deletes every .upf file under the folder saved in My.Settings.strNORVERIO_USER and its
    ''' subfolders. The empty-text check uses txtNORVERIO_USER, which Load and getNORVERIO_USER fill
    ''' from the same setting.
    ''' </summary>
    Private Sub btnDeletePrefsODOTcadd_Click(sender As Object, e As EventArgs) Handles btnDeletePrefsODOTcadd.Click
        Dim msg As String
        Dim Response As Object
        Const strMsg = "Reset MicroStation Preferences"

        If txtNORVERIO_USER.Text = "" Then
            MsgBox("The location for the User Configuration file has not been specified")
            Exit Sub
        Else
            msg = "NORVERIO CADD Services - Reset MicroStation Preferences." + vbNewLine + vbNewLine
            msg += "Running this function will reset your MicroStation preference files to their original state." + vbNewLine + vbNewLine
            msg += "It will also close MicroStation if it is running." + vbNewLine + vbNewLine
            msg += "Select OK to continue."

            Response = MsgBox(msg, MsgBoxStyle.OkCancel, strMsg)
            If Response = MsgBoxResult.Ok Then
                Shell("Taskkill /im ustation.exe", vbMinimizedFocus, True)
                Shell("Taskkill /im geopak.exe", vbMinimizedFocus, True)
                Shell("Taskkill /im powergeopak.exe", vbMinimizedFocus, True)
                Shell("Taskkill /im BentleyView.exe", vbMinimizedFocus, True)
                Shell("Taskkill /im Navigator.exe", vbMinimizedFocus, True)
            Else    'btnCancel
                Exit Sub
            End If

            'Check UA
            Dim newUA As New cUAMeasure
            ' Unlike the temp cleanups, the tracking object here is released before any file is
            ' deleted.
            If UA.GAnalyticsCheck = True Then
                newUA = registerUA("MicroStationUtilities.ResetODOTcaddPrefs")
            End If

            'close the UA session
            If newUA Is Nothing Then
            Else
                newUA.postAppKill()
                newUA.tearDown()
                newUA = Nothing
            End If

            'Delete the user preference files
            If My.Computer.FileSystem.DirectoryExists(My.Settings.strNORVERIO_USER) Then
                ' Deletion searches all subfolders of the saved path. If that folder no longer
                ' exists, nothing is deleted and "Process Complete" is still shown.
                For Each foundFile As String In My.Computer.FileSystem.GetFiles(My.Settings.strNORVERIO_USER, FileIO.SearchOption.SearchAllSubDirectories, "*.upf")
                    Try
                        My.Computer.FileSystem.DeleteFile(foundFile)
                    Catch ex1 As Exception
                        MsgBox("Error: Unable to delete the .upf file")
                    End Try
                Next
            End If

            MsgBox("Process Complete", MsgBoxStyle.OkOnly, strMsg)
        End If
    End Sub

    ''' <summary>
    ''' The registerUA call and its cleanup run before the confirmation, so they happen even when
    ''' the user cancels.
    ''' </summary>
    Private Sub btnKill_Click(sender As Object, e As EventArgs) Handles btnKill.Click

        'Check UA
        Dim newUA As New cUAMeasure
        If UA.GAnalyticsCheck = True Then
            newUA = registerUA("MicroStationUtilities.KillMicroStation")
        End If

        'close the UA session
        If newUA Is Nothing Then
        Else
            newUA.postAppKill()
            newUA.tearDown()
            newUA = Nothing
        End If

        Dim msg As String
        Dim Response As Object
        Const strMsg = "Kill MicroStation"

        msg = "NORVERIO CADD Services - Kill MicroStation." + vbNewLine + vbNewLine
        msg += "Running this function close MicroStation and/or GEOPAK if it is running" + vbNewLine + vbNewLine
        msg += "Select OK to continue."

        Response = MsgBox(msg, MsgBoxStyle.OkCancel, strMsg)
        If Response = MsgBoxResult.Ok Then
            Dim MSproc() As Process
            Dim GKproc() As Process
            Dim PGKproc() As Process
            ' GetProcessesByName takes the name without ".exe" and returns an empty array when
            ' nothing is running, so that loop then does nothing.
            MSproc = Process.GetProcessesByName("ustation")
            For Each myProcess As Process In MSproc
                ' Process.Kill ends the process at once. Only these three names are ended here,
                ' while the other buttons also stop BentleyView and Navigator through taskkill.
                myProcess.Kill()
            Next
            GKproc = Process.GetProcessesByName("geopak")
            For Each myProcess As Process In GKproc
                myProcess.Kill()
            Next
            PGKproc = Process.GetProcessesByName("powergeopak")
            For Each myProcess As Process In PGKproc
                myProcess.Kill()
            Next
        Else    'btnCancel
        End If
    End Sub

    ''' <summary>
    ''' ShowDialog is modal, so this form waits until AboutBox1 is closed.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox1.ShowDialog()
    End Sub

    Private Sub InformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InformationToolStripMenuItem.Click
        ' The help document is taken from a fixed path under the ODOTcadd folder, and
        ' Process.Start is given that document path rather than a program.
        If GlobalVariables.strODOTcadd <> "" Then
            Dim strPath As String = GlobalVariables.strODOTcadd & "Standards\NORVERIO\Utilities\Documentation\MelvaLor.pdf"
            If My.Computer.FileSystem.FileExists(strPath) Then
                Process.Start(strPath)
            Else
                MsgBox("Help file not found:" & vbNewLine & strPath)
            End If
        Else
            Dim success As Boolean
            ' getODOTcadd returns True even when the user cancels. In that case the path is built
            ' from whatever GlobalVariables.strODOTcadd holds.
            success = getODOTcadd()
            If success = True Then
                Dim strPath As String = GlobalVariables.strODOTcadd & "Standards\NORVERIO\Utilities\Documentation\MelvaLor.pdf"
                If My.Computer.FileSystem.FileExists(strPath) Then
                    Process.Start(strPath)
                Else
                    MsgBox("Help file not found:" & vbNewLine & strPath)
                End If
            Else
                ' When the first pick is refused, the picker opens a second time, and the help
                ' file is not opened even if that second pick is accepted.
                getODOTcadd()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows btnDeletePrefsODOTcadd_Click but works on txtHOMEV8i and My.Settings.strHOMEV8i.
    ''' getV8iUser keeps that folder different from the ODOTcadd preference folder, so the two
    ''' resets do not delete the same files.
    ''' </summary>
    Private Sub btnResetPrefsV8istd_Click(sender As Object, e As EventArgs) Handles btnResetPrefsV8istd.Click
        Dim msg As String
        Dim Response As Object
        Const strMsg = "Reset MicroStation Preferences"

        If txtHOMEV8i.Text = "" Then
            MsgBox("The location for the HOMEv8i Folder has not been specified")
            Exit Sub
        Else
            msg = "NORVERIO CADD Services - Reset MicroStation Preferences." + vbNewLine + vbNewLine
            msg += "Running this function will reset your MicroStation preference files to their original state." + vbNewLine + vbNewLine
            msg += "It will also close MicroStation if it is running." + vbNewLine + vbNewLine
            msg += "Select OK to continue."

            Response = MsgBox(msg, MsgBoxStyle.OkCancel, strMsg)
            If Response = MsgBoxResult.Ok Then
                Shell("Taskkill /im ustation.exe", vbMinimizedFocus, True)
                Shell("Taskkill /im geopak.exe", vbMinimizedFocus, True)
                Shell("Taskkill /im powergeopak.exe", vbMinimizedFocus, True)
                Shell("Taskkill /im BentleyView.exe", vbMinimizedFocus, True)
                Shell("Taskkill /im Navigator.exe", vbMinimizedFocus, True)
            Else    'btnCancel
                Exit Sub
            End If

            'Check UA
            Dim newUA As New cUAMeasure
            If UA.GAnalyticsCheck = True Then
                newUA = registerUA("MicroStationUtilities.ResetV8istdPrefs")
            End If

            'close the UA session
            If newUA Is Nothing Then
            Else
                newUA.postAppKill()
                newUA.tearDown()
                newUA = Nothing
            End If

            'Delete the user preference files
            If My.Computer.FileSystem.DirectoryExists(My.Settings.strHOMEV8i) Then
                ' Deletes .upf files in every subfolder of the saved path. A failed deletion shows
                ' a message and the loop moves on to the next file.
                For Each foundFile As String In My.Computer.FileSystem.GetFiles(My.Settings.strHOMEV8i, FileIO.SearchOption.SearchAllSubDirectories, "*.upf")
                    Try
                        My.Computer.FileSystem.DeleteFile(foundFile)
                    Catch ex1 As Exception
                        MsgBox("Error: Unable to delete the .upf file")
                    End Try
                Next
            End If

            MsgBox("Process Complete", MsgBoxStyle.OkOnly, strMsg)
        End If
    End Sub
End Class
