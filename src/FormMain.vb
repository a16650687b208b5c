''' <summary>
''' The main MDI window holds one child form for each open document view and sends every menu and
''' toolbar command to whichever child is active. It identifies that child by its Name string and
''' casts it to the matching form type. New and opened documents go through the New*File helpers,
''' which register the file with FileManagerOpen and store the returned index on the child before
''' showing it; the open paths then call the child's Open and move the path to the top of a
''' four-entry recent-files list. EnableMenus sets menu and toolbar state from the document's
''' extension code, its FileManager Dirty flag and the child's highlight flag. Window geometry, the
''' save directory and the port name persist in the registry: they are read at load, geometry is
''' written back on close, and closing also calls Disconnect.
''' </summary>
Public Class FormMain
    Private Sub FormMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim cultureUS As System.Globalization.CultureInfo
        Me.Text = "ZX-101RZ Calibration Software"

        'Set culture to US - decimals use period (basically, numbers use US style)
        cultureUS = System.Globalization.CultureInfo.CreateSpecificCulture("en-US")
        ' The culture is set on the UI thread only, so it governs number parsing and formatting
        ' done on this thread for the rest of the run; with en-US, CDbl("1.25") gives 1.25
        ' whatever the machine's regional settings are. Threads started elsewhere keep their own
        ' culture.
        System.Threading.Thread.CurrentThread.CurrentCulture = cultureUS
        System.Threading.Thread.CurrentThread.CurrentUICulture = cultureUS

        'Icon
        Select Case InstrumentType
            Case "101"
                Me.Icon = New Icon(Me.GetType, "101rz.ico")
            Case "50"
                Me.Icon = New Icon(Me.GetType, "50iq64.ico")
            Case "44"
                Me.Icon = New Icon(Me.GetType, "zx44xl.ico")
            Case "440"
                ' For these two instrument types, load shows a message box, carries on and keeps
                ' the designer's icon.
                MsgBox("NEED ICON for 440")
            Case "AH"
                MsgBox("NEED ICON for AH")
        End Select



        ' Both settings loaders run before any child form can exist, so every document view
        ' created later sees what they loaded.
        LoadODSettings()
        LoadCommSettings()
        ' ReDim without Preserve discards any earlier contents and leaves slots 0 and 1; only slot
        ' 1 is explicitly marked free here, and slot 0 keeps its default value.
        FileIndexCount = 0
        ReDim SampleFiles(1)
        SampleFiles(1).inUse = False

        ' No collection target is set at start-up: isCollecting is -1 and both views are cleared.
        ' SetCollectingDocs fills the two views later for a chosen document index, and EnableMenus
        ' echoes isCollecting to debug output.
        isCollecting = -1
        CollectingDocChart = Nothing
        CollectingDocGrid = Nothing

        ' Setting MainMenuStrip makes MenuMain the strip that MDI children's menus merge into and
        ' the one that receives Alt-key menu handling.
        Me.MainMenuStrip = MenuMain

        ' All recent-file entries and their separator start hidden; GetMRU shows only the ones
        ' that have a stored path, so with an empty list the File menu shows no recent section.
        mnuFileMRUStartSep.Visible = False
        MRU1ToolStripMenuItem.Visible = False
        MRU2ToolStripMenuItem.Visible = False
        MRU3ToolStripMenuItem.Visible = False
        MRU4ToolStripMenuItem.Visible = False
        GetMRU()

        ' Registry.GetValue returns Nothing both when the key is missing and when the named value
        ' is absent, so on a first run each geometry read is skipped and the designer's size and
        ' position stay in force.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "Top", Nothing) <> Nothing Then
            Me.Top = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "Top", Nothing)
        End If
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "Left", Nothing) <> Nothing Then
            Me.Left = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "Left", Nothing)
        End If
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "Width", Nothing) <> Nothing Then
            Me.Width = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "Width", Nothing)
        End If
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "Height", Nothing) <> Nothing Then
            Me.Height = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "Height", Nothing)
        End If
        ' FormClosing writes "Yes" or "No" here. A maximised close saves only this flag, so the
        ' normal-state size restored here is the one from the last close made while not maximised.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "Max", Nothing) <> Nothing Then
            If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "Max", Nothing) = "Yes" Then
                Me.WindowState = FormWindowState.Maximized
            End If
        End If
        ' Only the primary screen is checked. A window last closed on a second monitor, for
        ' example with Left 2100 on a primary screen 1920 wide, or at a negative coordinate on a
        ' monitor placed to its left, is moved back to 100.
        If Me.Top > Screen.PrimaryScreen.Bounds.Height Or Me.Top < 0 Then
            Me.Top = 100
        End If
        If Me.Left > Screen.PrimaryScreen.Bounds.Width Or Me.Left < 0 Then
            Me.Left = 100
        End If
        ' Minimum sizes guard against a collapsed window; a saved size of 150 by 80 reopens as 400
        ' wide and 200 high.
        If Me.Height < 100 Then
            Me.Height = 200
        End If
        If Me.Width < 200 Then
            Me.Width = 400
        End If

        ' On the first run a default folder is written so that SaveDirectory and each file
        ' dialog's InitialDirectory always have a value to read back. The folder itself is not
        ' created here.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "SaveDirectory", Nothing) Is Nothing Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "SaveDirectory", "C:\Data\")
        End If
        SaveDirectory = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "SaveDirectory", Nothing)
        ' Later code joins file names straight onto SaveDirectory, so it must end in a separator.
        ' For example, a stored "D:\Runs" becomes "D:\Runs\".
        If SaveDirectory.Substring(SaveDirectory.Length - 1) <> IO.Path.DirectorySeparatorChar Then
            SaveDirectory = SaveDirectory + IO.Path.DirectorySeparatorChar
        End If

        'COMMENT IF THERE IS NO PORT SELECTION SCREEN vvvvvv
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "Port", Nothing) Is Nothing Then
            ' COM1 is seeded only when no port value exists. ComPort is then always read back from
            ' the registry, so it reflects whatever another screen last stored there.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "Port", "COM1")
        End If
        'COMMENT IF THERE IS NO PORT SELECTION SCREEN ^^^^^^
        ComPort = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "Port", Nothing)

        ' Load ends with the main window fully transparent and off the taskbar while the splash
        ' screen is shown without a modal wait. Nothing in this class sets Opacity or
        ' ShowInTaskbar back.
        Me.Opacity = 0
        Me.ShowInTaskbar = False
        FormSplashScreen.Show()
    End Sub

    ''' <summary>
    ''' Geometry is written only for a normal-state window, which keeps the last non-maximised
    ''' bounds for the next load. Disconnect runs after the settings are saved, on every pass
    ''' through this handler.
    ''' </summary>
    Private Sub FormMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.WindowState = FormWindowState.Maximized Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "Max", "Yes")
        Else
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "Top", Me.Top)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "Left", Me.Left)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "Width", Me.Width)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "Height", Me.Height)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ", "Max", "No")
        End If
        Disconnect()
    End Sub

    ''' <summary>
    ''' Menu state follows the active child. With no child every document command is turned off.
    ''' Otherwise the child's Name string chooses the file-type code, and Dirty is looked up in
    ''' FileManager by the child's FileIndex, so each form Name must match these literals exactly.
    ''' </summary>
    Private Sub FormActivated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Dim frm As System.Windows.Forms.Form
        Dim FormODGrid As FormODGrid
        Dim FormODChart As FormODChart
        Dim FormBackup101 As FormBackup101
        Dim FormBackup50IQ As FormBackup50IQ
        Dim FormBackup44 As FormBackup44
        Dim FormConFile As FormConFile
        Dim FormKValues As FormKValues
        Dim FormStats As FormStats

        frm = Me.ActiveMdiChild

        If frm Is Nothing Then
            EnableMenus("", False)
        Else
            Select Case frm.Name
                Case "FormODGrid"
                    FormODGrid = frm
                    ' Grid and chart views of one optical document share a FileManager index, so
                    ' both report the same Dirty state and get the same "zod" menu rules.
                    EnableMenus("zod", FileManager(FormODGrid.FileIndex).Dirty, FormODGrid.highlight)
                Case "FormODChart"
                    FormODChart = frm
                    EnableMenus("zod", FileManager(FormODChart.FileIndex).Dirty, FormODChart.highlight)
                Case "FormBackup101"
                    FormBackup101 = frm
                    EnableMenus("zbk", FileManager(FormBackup101.FileIndex).Dirty, FormBackup101.highlight)
                Case "FormBackup50IQ"
                    FormBackup50IQ = frm
                    EnableMenus("zbk", FileManager(FormBackup50IQ.FileIndex).Dirty, FormBackup50IQ.highlight)
                Case "FormBackup44"
                    FormBackup44 = frm
                    EnableMenus("zbk", FileManager(FormBackup44.FileIndex).Dirty, FormBackup44.highlight)
                Case "FormConFile"
                    FormConFile = frm
                    EnableMenus("zcn", FileManager(FormConFile.FileIndex).Dirty, FormConFile.highlight)
                Case "FormKValues"
                    FormKValues = frm
                    EnableMenus("ks1", FileManager(FormKValues.FileIndex).Dirty, FormKValues.highlight)
                ' Results and prediction views have no file entry, so they always pass dirty as
                ' False and never turn Save on.
                Case "FormMLRResults"
                    EnableMenus("mlr", False)
                Case "FormPredictionView"
                    EnableMenus("pred", False)
                Case "FormStats"
                    FormStats = frm
                    EnableMenus("zst", FileManager(FormStats.FileIndex).Dirty, FormStats.highlight)
                ' This view changes no menu state; whatever the previously active child enabled
                ' stays in force.
                Case "FormOWLSResults"
                Case Else
                    ' Any child whose Name is not listed here reaches this message each time the
                    ' main window is activated.
                    MsgBox("Error activating menu for form. Please contact manufacturer.", MsgBoxStyle.Exclamation, "Error")
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Recent paths are stored with the VB GetSetting/SaveSetting functions in four numbered
    ''' entries. Entries 2 to 4 are considered only when entry 1 has a path, and a missing entry
    ''' counts as no file. Items are only ever shown here, never hidden, which matches SaveMRU only
    ''' ever growing or reordering the list.
    ''' </summary>
    Private Sub GetMRU()
        If GetSetting("zxcal", "MRUZX-101RZ", "RecentFile1", "") = Nothing Then
            ' no files
        Else
            'most recently used files
            mnuFileMRUStartSep.Visible = True
            MRU1ToolStripMenuItem.Text = GetSetting("zxcal", "MRUZX-101RZ", "RecentFile1", "")
            MRU1ToolStripMenuItem.Visible = True

            If GetSetting("zxcal", "MRUZX-101RZ", "RecentFile2", "") <> Nothing Then
                MRU2ToolStripMenuItem.Text = GetSetting("zxcal", "MRUZX-101RZ", "RecentFile2", "")
                MRU2ToolStripMenuItem.Visible = True
            End If
            If GetSetting("zxcal", "MRUZX-101RZ", "RecentFile3", "") <> Nothing Then
                MRU3ToolStripMenuItem.Text = GetSetting("zxcal", "MRUZX-101RZ", "RecentFile3", "")
                MRU3ToolStripMenuItem.Visible = True
            End If
            If GetSetting("zxcal", "MRUZX-101RZ", "RecentFile4", "") <> Nothing Then
                MRU4ToolStripMenuItem.Text = GetSetting("zxcal", "MRUZX-101RZ", "RecentFile4", "")
                MRU4ToolStripMenuItem.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves FName to entry 1 and pushes the entries that sat above its old slot down by one, so no
    ''' path appears twice. With A,B,C,D stored, opening C gives C,A,B,D, and opening a new file E
    ''' gives E,A,B,C, with D dropped. FName is untyped and compared as a plain string.
    ''' </summary>
    Sub SaveMRU(ByVal FName)
        If FName = GetSetting("zxcal", "MRUZX-101RZ", "RecentFile1", "") Then
            'file was opened from MRU and is already the newest MRU file
        Else
            ' Path found in entry 2: swap it with entry 1, so A,B,C,D becomes B,A,C,D.
            If FName = GetSetting("zxcal", "MRUZX-101RZ", "RecentFile2", "") Then
                SaveSetting("zxcal", "MRUZX-101RZ", "RecentFile2", GetSetting("zxcal", "MRUZX-101RZ", "RecentFile1", ""))
                SaveSetting("zxcal", "MRUZX-101RZ", "RecentFile1", FName)
            ElseIf FName = GetSetting("zxcal", "MRUZX-101RZ", "RecentFile3", "") Then
                SaveSetting("zxcal", "MRUZX-101RZ", "RecentFile3", GetSetting("zxcal", "MRUZX-101RZ", "RecentFile2", ""))
                SaveSetting("zxcal", "MRUZX-101RZ", "RecentFile2", GetSetting("zxcal", "MRUZX-101RZ", "RecentFile1", ""))
                SaveSetting("zxcal", "MRUZX-101RZ", "RecentFile1", FName)
            Else
                SaveSetting("zxcal", "MRUZX-101RZ", "RecentFile4", GetSetting("zxcal", "MRUZX-101RZ", "RecentFile3", ""))
                SaveSetting("zxcal", "MRUZX-101RZ", "RecentFile3", GetSetting("zxcal", "MRUZX-101RZ", "RecentFile2", ""))
                SaveSetting("zxcal", "MRUZX-101RZ", "RecentFile2", GetSetting("zxcal", "MRUZX-101RZ", "RecentFile1", ""))
                SaveSetting("zxcal", "MRUZX-101RZ", "RecentFile1", FName)
            End If
            ' The menu is rebuilt only when the order changed; reopening the newest file skips
            ' this refresh.
            GetMRU()
        End If
    End Sub

    ''' <summary>
    ''' Each recent-file item's Text holds the full stored path, so the displayed text is what gets
    ''' reopened.
    ''' </summary>
    Private Sub MRU1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MRU1ToolStripMenuItem.Click
        MRUOpen(MRU1ToolStripMenuItem.Text)
    End Sub

    Private Sub MRU2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MRU2ToolStripMenuItem.Click
        MRUOpen(MRU2ToolStripMenuItem.Text)
    End Sub

    Private Sub MRU3ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MRU3ToolStripMenuItem.Click
        MRUOpen(MRU3ToolStripMenuItem.Text)
    End Sub

    Private Sub MRU4ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MRU4ToolStripMenuItem.Click
        MRUOpen(MRU4ToolStripMenuItem.Text)
    End Sub

    ''' <summary>
    ''' The document type comes from the text after the last dot, lowercased, so "C:\Data\run.1.ZOD"
    ''' opens as "zod". A name with no dot or an unknown extension falls through and nothing
    ''' happens. Each branch relies on Show in New*File making the new child the ActiveMdiChild
    ''' before the cast.
    ''' </summary>
    Private Sub MRUOpen(ByVal fileName As String)
        Dim getit() As String
        Dim FormODChart As FormODChart
        Dim FormKValues As FormKValues
        Dim FormConFile As FormConFile
        Dim FormStats As FormStats
        Dim FormBackup101 As FormBackup101
        Dim FormBackup44 As FormBackup44
        Dim FormBackup50IQ As FormBackup50IQ
        getit = fileName.Split(".")
        Select Case getit(UBound(getit)).ToLower
            Case "zod"
                NewODFile(fileName)
                FormODChart = Me.ActiveMdiChild
                FormODChart.Open(fileName)
                SaveMRU(fileName)
            Case "ks1"
                NewKSFile(fileName)
                FormKValues = Me.ActiveMdiChild
                FormKValues.Open(fileName)
                SaveMRU(fileName)
            Case "zcn"
                NewConFile(fileName)
                FormConFile = Me.ActiveMdiChild
                FormConFile.Open(fileName)
                SaveMRU(fileName)
            Case "zst"
                NewStatsFile(fileName)
                FormStats = Me.ActiveMdiChild
                FormStats.Open(fileName)
                SaveMRU(fileName)
            ' Backup files open only for the three instrument types listed. For any other
            ' InstrumentType no view is created and the path is not moved to the top of the recent
            ' list.
            Case "zbk"
                Select Case InstrumentType
                    Case "101"
                        NewBackupFile(fileName)
                        FormBackup101 = Me.ActiveMdiChild
                        FormBackup101.Open(fileName)
                        SaveMRU(fileName)
                    Case "44"
                        NewBackupFile(fileName)
                        FormBackup44 = Me.ActiveMdiChild
                        FormBackup44.Open(fileName)
                        SaveMRU(fileName)
                    Case "50"
                        NewBackupFile(fileName)
                        FormBackup50IQ = Me.ActiveMdiChild
                        FormBackup50IQ.Open(fileName)
                        SaveMRU(fileName)
                End Select
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Menu state builds on earlier calls: the dirty and highlight blocks only ever set items to
    ''' True, and an item turned on for one child stays on when another becomes active unless that
    ''' type's case clears it. The empty type is the only case that turns the Save menu item off.
    ''' </summary>
    Sub EnableMenus(ByVal type As String, ByVal dirty As Boolean, Optional ByVal highlight As Boolean = False)
        ' Debug.WriteLine is compiled only into builds that define DEBUG, so this trace costs
        ' nothing in release builds.
        Debug.WriteLine("Updating Menus ---  File type: " & type & " --- Dirty: " & dirty & " --- Highlight: " & highlight & " --- Collecting: " & isCollecting)
        CloseToolStripMenuItem.Enabled = True
        CascadeToolStripMenuItem.Enabled = True
        ArrangeIconsToolStripMenuItem.Enabled = True
        CloseAllToolStripMenuItem.Enabled = True
        TileToolStripMenuItem.Enabled = True
        SaveAsToolStripMenuItem.Enabled = True
        ' Mass delete starts off for every call and only the optical-data case turns it back on.
        MassDeleteToolStripMenuItem.Enabled = False

        If dirty Then
            SaveToolStripMenuItem.Enabled = True
            SaveAsToolStripMenuItem.Enabled = True
            ButtonSave.Enabled = True
        End If
        If highlight Then
            CutToolStripMenuItem.Enabled = True
            CopyToolStripMenuItem.Enabled = True
            DeleteToolStripMenuItem.Enabled = True
            ButtonCut.Enabled = True
            ButtonCopy.Enabled = True
        End If

        ' Each case then applies its file type's rules on top of the common settings above. Paste
        ' is decided by Clipboard.ContainsText at the moment of the call, so copying text
        ' elsewhere later does not change it until EnableMenus runs again.
        Select Case type
            Case "zod"
                MassDeleteToolStripMenuItem.Enabled = True
                PrintToolStripMenuItem.Enabled = True
                ButtonPrint.Enabled = True
                SearchToolStripMenuItem.Enabled = True
                ButtonSearch.Enabled = True

                If Clipboard.ContainsText() Then
                    PasteToolStripMenuItem.Enabled = True
                    ButtonPaste.Enabled = True
                Else
                    PasteToolStripMenuItem.Enabled = False
                    ButtonPaste.Enabled = False
                End If

                ExportToolStripMenuItem.Enabled = True
            ' KS documents set only the Paste menu item from the clipboard; the Paste toolbar
            ' button keeps whatever state an earlier call left.
            Case "ks1"
                SaveAsToolStripMenuItem.Enabled = True

                PrintToolStripMenuItem.Enabled = True

                ExportToolStripMenuItem.Enabled = False
                MassDeleteToolStripMenuItem.Enabled = False
                DeleteToolStripMenuItem.Enabled = False
                SearchToolStripMenuItem.Enabled = False

                If Clipboard.ContainsText() Then
                    PasteToolStripMenuItem.Enabled = True
                Else
                    PasteToolStripMenuItem.Enabled = False
                End If
            ' Statistics documents get Cut and Copy whatever the highlight flag says, and Delete
            ' is forced off here even if highlight turned it on above.
            Case "zst"
                SaveAsToolStripMenuItem.Enabled = True
                PrintToolStripMenuItem.Enabled = True

                ExportToolStripMenuItem.Enabled = False
                MassDeleteToolStripMenuItem.Enabled = False
                DeleteToolStripMenuItem.Enabled = False
                SearchToolStripMenuItem.Enabled = False

                CutToolStripMenuItem.Enabled = True
                CopyToolStripMenuItem.Enabled = True
                DeleteToolStripMenuItem.Enabled = False
                ButtonCopy.Enabled = True
                ButtonCut.Enabled = True
                ButtonPrint.Enabled = True
                ButtonSearch.Enabled = False

                If Clipboard.ContainsText() Then
                    PasteToolStripMenuItem.Enabled = True
                    ButtonPaste.Enabled = True
                Else
                    PasteToolStripMenuItem.Enabled = False
                    ButtonPaste.Enabled = False
                End If
            ' Backup documents turn every editing command off, including ones the highlight block
            ' may have just enabled, leaving only Save, Save As when dirty, and Print.
            Case "zbk"
                SaveAsToolStripMenuItem.Enabled = True
                PrintToolStripMenuItem.Enabled = True

                ExportToolStripMenuItem.Enabled = False
                MassDeleteToolStripMenuItem.Enabled = False
                DeleteToolStripMenuItem.Enabled = False
                SearchToolStripMenuItem.Enabled = False
                CutToolStripMenuItem.Enabled = False
                CopyToolStripMenuItem.Enabled = False
                PasteToolStripMenuItem.Enabled = False
                DeleteToolStripMenuItem.Enabled = False
                ButtonCopy.Enabled = False
                ButtonCut.Enabled = False
                ButtonPaste.Enabled = False
                ButtonPrint.Enabled = True
                ButtonSearch.Enabled = False
            ' Constituent documents allow Export and Search; Cut and Copy stay as set by the
            ' highlight block or earlier calls.
            Case "zcn"
                SaveAsToolStripMenuItem.Enabled = True
                PrintToolStripMenuItem.Enabled = True
                ExportToolStripMenuItem.Enabled = True

                MassDeleteToolStripMenuItem.Enabled = False
                DeleteToolStripMenuItem.Enabled = False
                SearchToolStripMenuItem.Enabled = True
                DeleteToolStripMenuItem.Enabled = False
                ButtonPrint.Enabled = True
                ButtonSearch.Enabled = True
                If Clipboard.ContainsText() Then
                    PasteToolStripMenuItem.Enabled = True
                    ButtonPaste.Enabled = True
                Else
                    PasteToolStripMenuItem.Enabled = False
                    ButtonPaste.Enabled = False
                End If
            ' Prediction and results views clear the Save button and Save As, but not the Save
            ' menu item, which keeps its earlier state.
            Case "pred"
                SaveAsToolStripMenuItem.Enabled = False
                PrintToolStripMenuItem.Enabled = True

                ExportToolStripMenuItem.Enabled = False
                MassDeleteToolStripMenuItem.Enabled = False
                DeleteToolStripMenuItem.Enabled = False
                SearchToolStripMenuItem.Enabled = True
                CutToolStripMenuItem.Enabled = False
                CopyToolStripMenuItem.Enabled = False
                PasteToolStripMenuItem.Enabled = False
                DeleteToolStripMenuItem.Enabled = False

                ButtonSave.Enabled = False
                ButtonCopy.Enabled = False
                ButtonCut.Enabled = False
                ButtonPaste.Enabled = False
                ButtonPrint.Enabled = True
                ButtonSearch.Enabled = True

            Case "mlr"
                SaveAsToolStripMenuItem.Enabled = False
                PrintToolStripMenuItem.Enabled = True

                ExportToolStripMenuItem.Enabled = False
                MassDeleteToolStripMenuItem.Enabled = False
                DeleteToolStripMenuItem.Enabled = False
                SearchToolStripMenuItem.Enabled = False
                CutToolStripMenuItem.Enabled = False
                CopyToolStripMenuItem.Enabled = False
                PasteToolStripMenuItem.Enabled = False
                DeleteToolStripMenuItem.Enabled = False

                ButtonSave.Enabled = False
                ButtonCopy.Enabled = False
                ButtonCut.Enabled = False
                ButtonPaste.Enabled = False
                ButtonPrint.Enabled = True
                ButtonSearch.Enabled = False
            ' Reached from FormActivated when no child is open; this is the only case that
            ' disables the window-layout commands and the Save menu item.
            Case "" 'no file open
                CloseToolStripMenuItem.Enabled = False

                SaveToolStripMenuItem.Enabled = False
                SaveAsToolStripMenuItem.Enabled = False
                ExportToolStripMenuItem.Enabled = False
                PrintToolStripMenuItem.Enabled = False
                CutToolStripMenuItem.Enabled = False
                CopyToolStripMenuItem.Enabled = False
                PasteToolStripMenuItem.Enabled = False
                MassDeleteToolStripMenuItem.Enabled = False
                DeleteToolStripMenuItem.Enabled = False
                SearchToolStripMenuItem.Enabled = False

                CascadeToolStripMenuItem.Enabled = False
                ArrangeIconsToolStripMenuItem.Enabled = False
                CloseAllToolStripMenuItem.Enabled = False
                TileToolStripMenuItem.Enabled = False

                ButtonSave.Enabled = False
                ButtonCopy.Enabled = False
                ButtonCut.Enabled = False
                ButtonPaste.Enabled = False
                ButtonPrint.Enabled = False
                ButtonSearch.Enabled = False
            ' Any other type string keeps just the common settings made above the Select.
            Case Else


        End Select
    End Sub

    'To open new files with new button or new button on toolbar
    Private Sub NewFile(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click
        ' FormNewFile runs modally and leaves its choice in the shared FileToOpen, which is read
        ' only after the dialog closes. An empty name registers an unnamed document with
        ' FileManagerOpen, and a choice outside these five opens nothing.
        FormNewFile.ShowDialog()
        Select Case FileToOpen
            Case "OD"
                NewODFile("")
            Case "KS"
                NewKSFile("")
            Case "CON"
                NewConFile("")
            Case "ZBK"
                NewBackupFile("")
            Case "STAT"
                NewStatsFile("")
        End Select
    End Sub

    ''' <summary>
    ''' The document type is taken from the filter the user left selected, not from the chosen
    ''' file's extension, so a .ks1 file picked while the first filter is active is opened as
    ''' optical data. The path is checked again after the dialog returns before any view is created.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        Dim FormODChart As FormODChart
        Dim FormKValues As FormKValues
        Dim FormConFile As FormConFile
        Dim FormStats As FormStats
        Dim FormBackup101 As FormBackup101
        Dim FormBackup50IQ As FormBackup50IQ
        Dim FormBackup44 As FormBackup44
        ' The dialog component is shared with Import, so every property that Import also sets is
        ' reset here before each show.
        With OpenFileDialog
            .AddExtension = True
            .FileName = ""
            .Filter = "Optical Data Files (*.zod)|*.zod|KS Files (*.ks1)|*.ks1|Constituent Files (*.zcn)|*.zcn|Veldevex Statistics Files (*.zst)|*.zst|Instrument Settings Files (*.zbk)|*.zbk"
            .FilterIndex = 1
            .InitialDirectory = SaveDirectory
            .Multiselect = False
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                If System.IO.File.Exists(.FileName) = False Then
                    MsgBox("File not found.", MsgBoxStyle.Critical, "Error")
                Else
                    Select Case .FilterIndex
                        Case 1
                            NewODFile(.FileName)
                            FormODChart = Me.ActiveMdiChild
                            FormODChart.Open(.FileName)
                            SaveMRU(.FileName)
                        Case 2
                            NewKSFile(.FileName)
                            FormKValues = Me.ActiveMdiChild
                            FormKValues.Open(.FileName)
                            SaveMRU(.FileName)
                        Case 3
                            NewConFile(.FileName)
                            FormConFile = Me.ActiveMdiChild
                            FormConFile.Open(.FileName)
                            SaveMRU(.FileName)
                        Case 4
                            NewStatsFile(.FileName)
                            FormStats = Me.ActiveMdiChild
                            FormStats.Open(.FileName)
                            SaveMRU(.FileName)
                        Case 5
                            ' The backup view is created first, then opened through the form type
                            ' matching InstrumentType. For "AH" or an unlisted type no view is
                            ' opened, yet the path is still moved to the top of the recent list.
                            NewBackupFile(.FileName)
                            Select Case InstrumentType
                                Case "101"
                                    FormBackup101 = Me.ActiveMdiChild
                                    FormBackup101.Open(.FileName)
                                Case "50"
                                    FormBackup50IQ = Me.ActiveMdiChild
                                    FormBackup50IQ.Open(.FileName)
                                Case "44"
                                    FormBackup44 = Me.ActiveMdiChild
                                    FormBackup44.Open(.FileName)
                                Case "AH"
                            End Select
                            SaveMRU(.FileName)
                        ' With five filter entries this is reached only if the filter string gains
                        ' an entry without a matching case.
                        Case Else
                            MsgBox("File type not defined. Please contact manufacturer.", MsgBoxStyle.Critical, "Error")
                    End Select
                End If
            End If
        End With
    End Sub

    'Save toolstrip menu/button, if file is already named, it saves automatically; else prompts Save As
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Dim FormODChart As FormODChart
        Dim FormODGrid As FormODGrid
        Dim FormKValues As FormKValues
        Dim FormBackup101 As FormBackup101
        Dim FormBackup50IQ As FormBackup50IQ
        Dim FormBackup44 As FormBackup44
        Dim FormConFile As FormConFile
        Dim FormStats As FormStats
        ' Without any child there is nothing to save. Results, prediction and OWLS views are not
        ' listed, so saving one of them shows the error below.
        If Not Me.MdiChildren.Length > 0 Then
            Exit Sub
        End If
        'get type of current window
        Select Case Me.ActiveMdiChild.Name
            Case "FormODChart"
                FormODChart = Me.ActiveMdiChild
                FormODChart.SaveFile()
            Case "FormODGrid"
                FormODGrid = Me.ActiveMdiChild
                FormODGrid.SaveFile()
            Case "FormKValues"
                FormKValues = Me.ActiveMdiChild
                FormKValues.SaveFile()
            Case "FormBackup101"
                FormBackup101 = Me.ActiveMdiChild
                FormBackup101.SaveFile()
            Case "FormBackup50IQ"
                FormBackup50IQ = Me.ActiveMdiChild
                FormBackup50IQ.SaveFile()
            Case "FormBackup44"
                FormBackup44 = Me.ActiveMdiChild
                FormBackup44.SaveFile()
            Case "FormConFile"
                FormConFile = Me.ActiveMdiChild
                FormConFile.SaveFile()
            Case "FormStats"
                FormStats = Me.ActiveMdiChild
                FormStats.SaveFile()
            Case Else
                MsgBox("File type not defined. Please contact manufacturer.", MsgBoxStyle.Critical, "Error")
        End Select
    End Sub

    'Saves file under new name
    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        Dim FormODChart As FormODChart
        Dim FormODGrid As FormODGrid
        Dim FormKValues As FormKValues
        Dim FormBackup101 As FormBackup101
        Dim FormBackup50IQ As FormBackup50IQ
        Dim FormBackup44 As FormBackup44
        Dim FormConFile As FormConFile
        Dim FormStats As FormStats
        ' Same dispatch as Save, but every form type runs its own SaveAs, which is how the toolbar
        ' Save button reaches a new name when the Save menu item is off.
        If Not Me.MdiChildren.Length > 0 Then
            Exit Sub
        End If
        'get type of current window
        Select Case Me.ActiveMdiChild.Name
            Case "FormODChart"
                FormODChart = Me.ActiveMdiChild
                FormODChart.SaveAs()
            Case "FormODGrid"
                FormODGrid = Me.ActiveMdiChild
                FormODGrid.SaveAs()
            Case "FormKValues"
                FormKValues = Me.ActiveMdiChild
                FormKValues.SaveAs()
            Case "FormBackup101"
                FormBackup101 = Me.ActiveMdiChild
                FormBackup101.SaveAs()
            Case "FormBackup50IQ"
                FormBackup50IQ = Me.ActiveMdiChild
                FormBackup50IQ.SaveAs()
            Case "FormBackup44"
                FormBackup44 = Me.ActiveMdiChild
                FormBackup44.SaveAs()
            Case "FormConFile"
                FormConFile = Me.ActiveMdiChild
                FormConFile.SaveAs()
            Case "FormStats"
                FormStats = Me.ActiveMdiChild
                FormStats.SaveAs()
            Case Else
                MsgBox("File type not defined. Please contact manufacturer.", MsgBoxStyle.Critical, "Error")
        End Select
    End Sub

    'Closes current child screen
    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        ' ActiveMdiChild is Nothing when no child is open; EnableMenus disables this item in that
        ' state, so the item is not offered then.
        Me.ActiveMdiChild.Close()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' Closing the MDI parent raises FormClosing on each child first and then on this form,
        ' where geometry is saved and Disconnect runs.
        Me.Close()
    End Sub

    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        Dim FormODChart As FormODChart
        Dim FormODGrid As FormODGrid
        Dim FormKValues As FormKValues
        Dim FormMLRResults As FormMLRResults
        Dim FormBackup101 As FormBackup101
        Dim FormBackup50IQ As FormBackup50IQ
        Dim FormBackup44 As FormBackup44
        Dim FormStats As FormStats
        Dim FormConFile As FormConFile
        Dim FormPredictionView As FormPredictionView
        Dim FormOWLSResults As FormOWLSResults

        ' Print is the one command that covers every child type, including the results and
        ' prediction views that cannot be saved.
        If Not Me.MdiChildren.Length > 0 Then
            Exit Sub
        End If
        'get type of current window
        Select Case Me.ActiveMdiChild.Name
            Case "FormODChart"
                FormODChart = Me.ActiveMdiChild
                FormODChart.Print()
            Case "FormODGrid"
                FormODGrid = Me.ActiveMdiChild
                FormODGrid.Print()
            Case "FormKValues"
                FormKValues = Me.ActiveMdiChild
                FormKValues.Print()
            Case "FormMLRResults"
                FormMLRResults = Me.ActiveMdiChild
                FormMLRResults.Print()
            Case "FormBackup101"
                FormBackup101 = Me.ActiveMdiChild
                FormBackup101.Print()
            Case "FormBackup50IQ"
                FormBackup50IQ = Me.ActiveMdiChild
                FormBackup50IQ.Print()
            Case "FormBackup44"
                FormBackup44 = Me.ActiveMdiChild
                FormBackup44.Print()
            Case "FormStats"
                FormStats = Me.ActiveMdiChild
                FormStats.Print()
            Case "FormConFile"
                FormConFile = Me.ActiveMdiChild
                FormConFile.Print()
            Case "FormPredictionView"
                FormPredictionView = Me.ActiveMdiChild
                FormPredictionView.Print()
            Case "FormOWLSResults"
                FormOWLSResults = Me.ActiveMdiChild
                FormOWLSResults.Print()
            Case Else
                MsgBox("Function for file type is not defined. Please contact manufacturer.", MsgBoxStyle.Critical, "Error")
        End Select
    End Sub

    ''' <summary>
    ''' A legacy .dt1 file is loaded into a fresh unnamed optical-data document through the chart's
    ''' Import. The source path is not added to the recent list, because the document is not yet
    ''' saved under a name of its own.
    ''' </summary>
    Private Sub ToolStripImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportToolStripMenuItem.Click
        Dim FormODChart As FormODChart
        With OpenFileDialog
            .AddExtension = True
            .FileName = ""
            .Filter = "Old Optical Data Files (*.dt1)|*.dt1"
            .FilterIndex = 1
            .InitialDirectory = SaveDirectory
            .Multiselect = False
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                NewODFile("")
                FormODChart = Me.ActiveMdiChild
                FormODChart.Import(.FileName)
            End If
        End With
    End Sub

    ''' <summary>
    ''' No child-count guard here; the item is disabled when nothing is open. Child types not listed
    ''' ignore Copy.
    ''' </summary>
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        Dim FormKValues As FormKValues
        Dim FormODChart As FormODChart
        Dim FormODGrid As FormODGrid
        Dim FormConFile As FormConFile
        Dim FormStats As FormStats

        Select Case Me.ActiveMdiChild.Name
            Case "FormKValues"
                FormKValues = Me.ActiveMdiChild
                FormKValues.Copy()
            Case "FormODChart"
                FormODChart = Me.ActiveMdiChild
                FormODChart.Copy()
            Case "FormODGrid"
                FormODGrid = Me.ActiveMdiChild
                FormODGrid.Copy()
            Case "FormConFile"
                FormConFile = Me.ActiveMdiChild
                FormConFile.Copy()
            Case "FormStats"
                FormStats = Me.ActiveMdiChild
                FormStats.Copy()
        End Select
    End Sub

    ''' <summary>
    ''' Cut covers the same five child types as Copy and Paste; backup and results views ignore it.
    ''' </summary>
    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        Dim FormKValues As FormKValues
        Dim FormODChart As FormODChart
        Dim FormODGrid As FormODGrid
        Dim FormConFile As FormConFile
        Dim FormStats As FormStats

        Select Case Me.ActiveMdiChild.Name
            Case "FormKValues"
                FormKValues = Me.ActiveMdiChild
                FormKValues.Cut()
            Case "FormODChart"
                FormODChart = Me.ActiveMdiChild
                FormODChart.Cut()
            Case "FormODGrid"
                FormODGrid = Me.ActiveMdiChild
                FormODGrid.Cut()
            Case "FormConFile"
                FormConFile = Me.ActiveMdiChild
                FormConFile.Cut()
            Case "FormStats"
                FormStats = Me.ActiveMdiChild
                FormStats.Cut()
        End Select
    End Sub

    ''' <summary>
    ''' Only optical-data views handle Delete; in the other cases EnableMenus keeps this item off.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        Dim FormODChart As FormODChart
        Dim FormODGrid As FormODGrid

        Select Case Me.ActiveMdiChild.Name
            Case "FormODChart"
                FormODChart = Me.ActiveMdiChild
                FormODChart.Delete()
            Case "FormODGrid"
                FormODGrid = Me.ActiveMdiChild
                FormODGrid.Delete()
        End Select
    End Sub

    ''' <summary>
    ''' Each view parses the clipboard itself; this handler only routes the command to the active
    ''' child.
    ''' </summary>
    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        Dim FormKValues As FormKValues
        Dim FormODChart As FormODChart
        Dim FormODGrid As FormODGrid
        Dim FormConFile As FormConFile
        Dim FormStats As FormStats

        Select Case Me.ActiveMdiChild.Name
            Case "FormKValues"
                FormKValues = Me.ActiveMdiChild
                FormKValues.Paste()
            Case "FormODChart"
                FormODChart = Me.ActiveMdiChild
                FormODChart.Paste()
            Case "FormODGrid"
                FormODGrid = Me.ActiveMdiChild
                FormODGrid.Paste()
            Case "FormConFile"
                FormConFile = Me.ActiveMdiChild
                FormConFile.Paste()
            Case "FormStats"
                FormStats = Me.ActiveMdiChild
                FormStats.Paste()
        End Select
    End Sub

    ''' <summary>
    ''' Search reaches optical-data, prediction and constituent views, which are the types whose
    ''' EnableMenus case turns Search on.
    ''' </summary>
    Private Sub SearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchToolStripMenuItem.Click
        Dim FormODChart As FormODChart
        Dim FormPredictionView As FormPredictionView
        Dim FormODGrid As FormODGrid
        Dim FormConFile As FormConFile

        Select Case Me.ActiveMdiChild.Name
            Case "FormODChart"
                FormODChart = Me.ActiveMdiChild
                FormODChart.Search()
            Case "FormPredictionView"
                FormPredictionView = Me.ActiveMdiChild
                FormPredictionView.Search()
            Case "FormODGrid"
                FormODGrid = Me.ActiveMdiChild
                FormODGrid.Search()
            Case "FormConFile"
                FormConFile = Me.ActiveMdiChild
                FormConFile.Search()
        End Select
    End Sub

    ''' <summary>
    ''' Mass delete applies only to optical-data views and, unlike Copy or Cut, exits early when no
    ''' child is open.
    ''' </summary>
    Private Sub MassDeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MassDeleteToolStripMenuItem.Click
        Dim FormODChart As FormODChart
        Dim FormODGrid As FormODGrid
        If Not Me.MdiChildren.Length > 0 Then
            Exit Sub
        End If
        'get type of current window
        Select Case Me.ActiveMdiChild.Name
            Case "FormODChart"
                FormODChart = Me.ActiveMdiChild
                FormODChart.MassDelete()
            Case "FormODGrid"
                FormODGrid = Me.ActiveMdiChild
                FormODGrid.MassDelete()
        End Select
    End Sub

    Private Sub CascadeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CascadeToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub TileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub ArrangeIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArrangeIconsToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    ''' <summary>
    ''' MdiChildren returns a new array each time, so closing children inside the loop does not
    ''' disturb the enumeration. A child whose own closing handler cancels stays open.
    ''' </summary>
    Private Sub CloseAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseAllToolStripMenuItem.Click
        Dim frm As System.Windows.Forms.Form
        For Each frm In Me.MdiChildren
            frm.Close()
        Next
    End Sub

    ''' <summary>
    ''' The splash screen is reused as the About box; showOK is set before the modal show, and
    ''' FormMain_Load shows it modelessly without setting showOK.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        showOK = True
        FormSplashScreen.ShowDialog()
    End Sub

    Private Sub ContentsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContentsToolStripMenuItem.Click
        Try
            ' The help file lies in the program's folder; the working directory moves with the file
            ' dialogs.
            Dim helpFile As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ZX-101RZ.html")
            Debug.WriteLine("Looking for help file: " & helpFile)
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                ' Any failure, such as a missing file or no program associated with .html, lands
                ' in the Catch and shows the message instead of an exception.
                Process.Start(helpFile)
            Else
                ' Mono's Process.Start would try to run the page itself; the desktop's opener shows it.
                Process.Start("xdg-open", """" & helpFile & """")
            End If
        Catch
            MsgBox("Unable to load Help file. Please consult the Calibration Software Manual for assistance.", MsgBoxStyle.Exclamation, "Error")
        End Try
    End Sub

#Region "Toolbar button clicks"
    Private Sub ButtonNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNew.Click
        NewFile(sender, e)
    End Sub

    Private Sub ButtonOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOpen.Click
        OpenToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' The button checks the menu items' Enabled state, so it honours whatever EnableMenus last
    ''' set: Save when that is on, otherwise Save As, otherwise nothing.
    ''' </summary>
    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        If SaveToolStripMenuItem.Enabled Then
            SaveToolStripMenuItem_Click(sender, e)
        ElseIf SaveAsToolStripMenuItem.Enabled Then
            SaveAsToolStripMenuItem_Click(sender, e)
        End If
    End Sub

    Private Sub ButtonCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCut.Click
        CutToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub ButtonCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCopy.Click
        CopyToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub ButtonPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPaste.Click
        PasteToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub ButtonSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSearch.Click
        SearchToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click
        PrintToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        ContentsToolStripMenuItem_Click(sender, e)
    End Sub
#End Region

#Region "Create new MDI files/Views"
    ''' <summary>
    ''' FileIndex is assigned before Show because Show raises the child's Load event, and the index
    ''' must be in place by then. For a new document the empty name still gets a FileManager entry.
    ''' </summary>
    Private Sub NewConFile(ByVal fileName As String)
        Dim FormConFile As New FormConFile
        FormConFile.MdiParent = Me
        FormConFile.FileIndex = FileManagerOpen(fileName, "zcn")
        FormConFile.Show()
    End Sub

    Private Sub NewKSFile(ByVal fileName As String)
        Dim FormKValues As New FormKValues
        FormKValues.MdiParent = Me
        FormKValues.FileIndex = FileManagerOpen(fileName, "ks1")
        FormKValues.Show()
    End Sub

    Private Sub NewODFile(ByVal fileName As String)
        Dim FormODChart As New FormODChart
        FormODChart.MdiParent = Me
        FormODChart.FileIndex = FileManagerOpen(fileName, "zod")
        FormODChart.Show()
    End Sub

    Private Sub NewStatsFile(ByVal fileName As String)
        Dim FormStats As New FormStats
        FormStats.MdiParent = Me
        FormStats.FileIndex = FileManagerOpen(fileName, "zst")
        FormStats.Show()
    End Sub

    ''' <summary>
    ''' Opens another view on a document that is already registered, without calling
    ''' FileManagerOpen, so several grid and chart views can share one FileManager index.
    ''' </summary>
    Public Sub GridView(ByVal index As Integer)
        Dim FormODGrid As New FormODGrid
        FormODGrid.MdiParent = Me
        FormODGrid.FileIndex = index
        FormODGrid.Show()
    End Sub

    Public Sub PlotView(ByVal index As Integer)
        Dim FormODChart As New FormODChart
        FormODChart.MdiParent = Me
        FormODChart.FileIndex = index
        FormODChart.Show()
    End Sub

    ''' <summary>
    ''' Each supported instrument has its own backup form type, and all of them register the file as
    ''' "zbk". For "AH" or an unlisted type nothing is created, so ActiveMdiChild afterwards is
    ''' still the previously active child.
    ''' </summary>
    Private Sub NewBackupFile(ByVal fileName As String)
        Select Case InstrumentType
            Case "101"
                Dim FormBackup101 As New FormBackup101
                FormBackup101.MdiParent = Me
                FormBackup101.FileIndex = FileManagerOpen(fileName, "zbk")
                FormBackup101.Show()
            Case "50"
                Dim FormBackup50IQ As New FormBackup50IQ
                FormBackup50IQ.MdiParent = Me
                FormBackup50IQ.FileIndex = FileManagerOpen(fileName, "zbk")
                FormBackup50IQ.Show()
            Case "44"
                Dim FormBackup44 As New FormBackup44
                FormBackup44.MdiParent = Me
                FormBackup44.FileIndex = FileManagerOpen(fileName, "zbk")
                FormBackup44.Show()
            Case "AH"

        End Select

    End Sub

    ''' <summary>
    ''' Prediction and results views get no FileIndex, which is why FormActivated passes dirty as
    ''' False for them.
    ''' </summary>
    Public Sub PredictionView()
        Dim FormPredictionView As New FormPredictionView
        FormPredictionView.MdiParent = Me
        FormPredictionView.Show()
    End Sub

    Public Sub MLRView()
        Dim FormMLRResults As New FormMLRResults
        FormMLRResults.MdiParent = Me
        FormMLRResults.Show()
    End Sub
#End Region

    ''' <summary>
    ''' Refreshes both kinds of view of the document whose sample file is sIndex.
    ''' </summary>
    Sub UpdateODFiles(ByVal sIndex As Integer)
        ' FileManagerFind turns the sample-file index into the FileManager index that views store
        ' in FileIndex. It is called once for each kind of view, and each kind is searched
        ' independently.
        UpdateODChart(FileManagerFind(sIndex))
        UpdateODGrid(FileManagerFind(sIndex))
    End Sub

    ''' <summary>
    ''' Refreshes only the first chart found, in MdiChildren order, whose FileIndex matches. A
    ''' second chart opened on the same index through PlotView does not get UpdateData.
    ''' </summary>
    Sub UpdateODChart(ByVal index As Integer)
        Dim FormODChart As FormODChart
        For Each frm In Me.MdiChildren
            If frm.Name = "FormODChart" Then
                FormODChart = frm
                If FormODChart.FileIndex = index Then
                    FormODChart.UpdateData()
                    Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same first-match rule as UpdateODChart, applied to grid views.
    ''' </summary>
    Sub UpdateODGrid(ByVal index As Integer)
        Dim FormODGrid As FormODGrid
        For Each frm In Me.MdiChildren
            If frm.Name = "FormODGrid" Then
                FormODGrid = frm
                If FormODGrid.FileIndex = index Then
                    FormODGrid.UpdateData()
                    Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Keeps the last matching grid and chart for the index, Nothing for a kind of view the
    ''' document does not have.
    ''' </summary>
    Sub SetCollectingDocs(ByVal index)
        Dim FormODGrid As FormODGrid
        Dim FormODChart As FormODChart
        ' Both targets are cleared first, so a document with no chart or no grid leaves that
        ' target as Nothing rather than a view from an earlier call.
        CollectingDocGrid = Nothing
        CollectingDocChart = Nothing
        ' Every child is scanned without stopping early, so when two grids share index 3 the one
        ' later in MdiChildren order becomes CollectingDocGrid. This is the opposite choice from
        ' UpdateODGrid, which stops at the first match.
        For Each frm In Me.MdiChildren
            If frm.Name = "FormODGrid" Then
                FormODGrid = frm
                If FormODGrid.FileIndex = index Then
                    CollectingDocGrid = FormODGrid
                End If
            End If
            If frm.Name = "FormODChart" Then
                FormODChart = frm
                If FormODChart.FileIndex = index Then
                    CollectingDocChart = FormODChart
                End If
            End If
        Next
    End Sub

End Class
