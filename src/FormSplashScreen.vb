''' <summary>
''' A splash screen that labels itself and then either waits for the user or hands control to
''' FormMain. Load shows the logo, lays the instrument name over PictureBox1, and builds the version
''' text from four global numbers. It then chooses buttons from showOK. When showOK is true, only OK
''' is shown and it closes the screen. Otherwise Timer1 fires Tick after three seconds, which makes
''' FormMain opaque, puts it in the taskbar, brings it to the front and closes the splash.
''' btnCalMode does the same reveal on demand. Icons load from resources embedded alongside
''' FormSplashScreen's type.
''' </summary>
Public NotInheritable Class FormSplashScreen

    Private Sub FormSplashScreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Locate the instrument name and place it on the image
        Dim VeldevexVersion As Boolean = True

        If VeldevexVersion = True Then

            'Veldevex applications

            lblCompany.Visible = False
            PictureBox2.Visible = True


        Else

            'Non-veldevex customer
            'Set the company name and hide the Mivezo logo
            lblCompany.Text = "Veldevex, Inc."
            PictureBox2.Visible = False

        End If

        ' Reparenting makes the label's coordinates relative to the picture, so Left and Top of 0
        ' with full width put the name across the picture's top edge.
        lblInstrumentName.Parent = PictureBox1
        lblInstrumentName.Text = "BRARORIA-101RZ Calibration Software" 'Set the instrument name
        lblInstrumentName.Left = 0
        lblInstrumentName.Top = 0
        lblInstrumentName.Width = PictureBox1.Width


        lblVersion.Text = "Version " & CStr(VersionMajor) & "." & CStr(VersionMinor) & "." & CStr(InstrumentMajor) & "." & CStr(InstrumentMinor) & " "

        lblAddress.Text = "Copyright " & Convert.ToChar(169).ToString() & " 2018 Veldevex, Inc." & vbNewLine & _
                          "100 Example Avenue" & vbNewLine & _
                          "Sampletown, ST 00000"


        lblContact.Text = ContactInfo

        If showOK = True Then
            btnOK.Visible = True
            btnRead.Visible = False
            btnCalMode.Visible = False

        Else

            btnOK.Visible = False

            If False Then
                btnRead.Visible = True
                btnCalMode.Visible = True
            Else
                btnRead.Visible = False
                btnCalMode.Visible = False
                ' Interval is in milliseconds, so 3000 is three seconds.
                Timer1.Interval = 3000
                Timer1.Start()
            End If
        End If

        Dim hname As String = "101"
        Select Case hname
            Case "101"
                Dim ZX101RZ As Boolean = True
                If (ZX101RZ = True) Then
                    ' The Icon(Type, String) constructor finds the named resource in the type's
                    ' assembly, scoped by the type's namespace, and throws if it is missing.
                    Me.Icon = New Icon(GetType(FormSplashScreen), "101rz.ico")
                Else
                    Me.Icon = New Icon(GetType(FormSplashScreen), "101xlico2.ico")
                End If
            Case "50"
                Me.Icon = New Icon(GetType(FormSplashScreen), "50iq64.ico")
            Case "44"
                Me.Icon = New Icon(GetType(FormSplashScreen), "zx44xl.ico")
            Case "440"
                MsgBox("NEED ICON")
            Case "AH"
                MsgBox("NEED ICON")
        End Select

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub btnRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRead.Click
        ' Show is non-modal, so the splash stays open beside FormReadSample.
        FormReadSample.Show() ' show the Read Sample form
    End Sub

    Private Sub btnBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub btnCalMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalMode.Click

        FormMain.Opacity = 100D
        FormMain.ShowInTaskbar = True
        FormMain.BringToFront()
        Me.Close()

    End Sub

    Private Sub Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Stopping first stops a second tick from repeating the hand-off.
        Timer1.Stop()

        FormMain.Opacity = 100D
        FormMain.ShowInTaskbar = True
        FormMain.BringToFront()
        Me.Close()

    End Sub
End Class
