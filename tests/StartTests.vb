''' <summary>
''' Checks that the program opens into its main window once the splash screen closes, and that MLR
''' recovers exact linear coefficients. The start test runs on the UI module's message-loop thread,
''' so timers and default forms act as they do for a user.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub ProgramStartsAndSplashClosesIntoMainWindow()
        ' Another test may have started the program: start it afresh.
        UI.CloseProgram()
        UI.Run(Sub()
                   MyProject.Forms.FormMain.Show()
                   Assert.Equal(14, numWavelengths)
                   Assert.Equal(2, numTemps)
                   Assert.True(MyProject.Forms.FormSplashScreen.Visible)
                   Assert.NotNull(MyProject.Forms.FormMain.ButtonNew.Image)
                   ' Runs the message loop long enough for timers to close the splash screen.
                   UI.Pump(3.5)
                   Assert.False(Application.OpenForms.Cast(Of Form).Any(Function(f) TypeOf f Is FormSplashScreen))
                   Assert.Equal(1.0, MyProject.Forms.FormMain.Opacity)
                   Assert.Equal({"&File", "&Edit", "&Window", "&Help"}, MyProject.Forms.FormMain.MenuMain.Items.Cast(Of ToolStripItem).Where(Function(i) i.Visible).Select(Function(i) i.Text).ToArray())
               End Sub)
    End Sub

    <Fact>
    Public Sub MLRSolvesAnExactSystem()
        ' y = 1 + 2 a - 3 b over four observations
        Dim indep() As Double = {0, 0, 1, 0, 0, 1, 2, 3}
        ' Each row of indep is an (a, b) pair, so (2, 3) gives 1 + 4 - 9 = -4.
        Dim y() As Double = {1, 3, -2, -4}
        ' Holds the intercept, then the coefficients of a and b.
        Dim coef(2) As Double
        Assert.Equal(0, MLR(indep, 4, 2, y, coef))
        Assert.Equal(1.0, coef(0), 9)
        Assert.Equal(2.0, coef(1), 9)
        Assert.Equal(-3.0, coef(2), 9)
    End Sub
End Class
