Imports System.Threading

''' <summary>
''' Runs test code on one long-lived UI thread with a message loop, as the program runs, so the
''' forms' default instances, timers and modal dialogs behave as they do for a user. A handler
''' given to OnDialog is called on each modal form (dialog or MsgBox) that opens, to answer it.
''' </summary>
Public Module UI
    Private host As Form
    Private answer As Action(Of Form)
    Private unhandled As Exception
    Private ReadOnly pollTimer As New Timer(AddressOf Poll)

    Public Sub Run(work As Action)
        If host Is Nothing Then
            Dim ready As New ManualResetEvent(False)
            Dim t As New Thread(Sub()
                                    ' An exception in an event handler fails the running test. Mono still
                                    ' sends events to a closed main window, which throw ObjectDisposedException.
                                    AddHandler Application.ThreadException, Sub(s, e) If Not TypeOf e.Exception Is ObjectDisposedException Then unhandled = e.Exception
                                    host = New Form()
                                    host.CreateControl()
                                    Dim h = host.Handle
                                    ready.Set()
                                    Application.Run()
                                End Sub)
            t.IsBackground = True
            t.SetApartmentState(ApartmentState.STA)
            t.Start()
            ready.WaitOne()
            pollTimer.Change(200, 200)
        End If
        Dim failure As Exception = Nothing
        Dim done = host.BeginInvoke(Sub()
                                        Try
                                            work()
                                        Catch ex As Exception
                                            failure = ex
                                        End Try
                                    End Sub)
        ' A test still running after three minutes waits on a dialog nobody answers: close the
        ' dialogs until it ends, so that it fails and the next test starts.
        Dim timedOut = Not done.AsyncWaitHandle.WaitOne(TimeSpan.FromMinutes(3))
        Do Until done.AsyncWaitHandle.WaitOne(1000)
            host.BeginInvoke(Sub() Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList().ForEach(Sub(f) f.Close()))
        Loop
        answer = Nothing
        If timedOut Then failure = New TimeoutException("The test did not end within three minutes.")
        If failure Is Nothing Then failure = unhandled
        unhandled = Nothing
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>Answers every modal form that opens until the current Run ends.</summary>
    Public Sub OnDialog(handler As Action(Of Form))
        answer = handler
    End Sub

    ''' <summary>Closes the main window, closing the questions it asks (save changes?), so the program starts afresh.</summary>
    Public Sub CloseProgram()
        Run(Sub()
                OnDialog(Sub(f) f.Close())
                If MyProject.Forms.FormMain.Visible Then MyProject.Forms.FormMain.Close()
                Pump(1)
            End Sub)
    End Sub

    ''' <summary>Lets the message loop run (timers, painting) for the given time.</summary>
    Public Sub Pump(seconds As Double)
        Dim untilTime = Now.AddSeconds(seconds)
        Do While Now < untilTime
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    Private Sub Poll(state As Object)
        Dim handler = answer
        If handler Is Nothing OrElse host Is Nothing Then Exit Sub
        host.BeginInvoke(Sub()
                             For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                 If f.Modal AndAlso f.Visible AndAlso answer IsNot Nothing Then answer(f)
                             Next
                         End Sub)
    End Sub
End Module

''' <summary>
''' Closes the main window after a class's tests, so the next class starts the program afresh.
''' </summary>
Public Class MainWindowClosed
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        UI.CloseProgram()
    End Sub
End Class
