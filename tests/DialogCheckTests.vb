Imports errKiller
Imports RevitStandIn

''' <summary>The dialog checks: errorWindowKillerForm, shown, against the Revit stand-in's main window.</summary>
Public Class DialogCheckTests
    Implements IDisposable
    Private revit As New RevitMainWindow()
    Private ReadOnly killer As errorWindowKillerForm

    Public Sub New()
        ' revitWindow is shared by every instance of the form, so each test clears it. Otherwise a
        ' main window found in an earlier test, and since closed, would carry over into this one.
        errorWindowKillerForm.revitWindow = Nothing
        ' The Revit window is shown before the killer is created and shown, so
        ' IdentifiesRevitWindowWhenShown can expect it to be found on showing alone.
        revit.Show()
        killer = New errorWindowKillerForm()
        killer.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The killer is disabled before disposal, so no further check runs against the Revit
        ' window that closes next.
        killer.disable()
        killer.Dispose()
        revit.Close()
    End Sub

    Private Function Raise(group As String, message As String) As RevitDialog
        Dim dialog As New RevitDialog(group, message)
        dialog.Show(revit)
        Application.DoEvents()
        Return dialog
    End Function

    <Fact>
    Public Sub IdentifiesRevitWindowWhenShown()
        ' The title box is expected to hold the main window's title in lower case.
        Assert.True(Until(Function() killer.Controls("tbRevProgram").Text = RevitMainWindow.Title.ToLower()))
    End Sub

    ''' <summary>
    ''' The cases expect Cancel for both "cannot be ignored" groups, and OK both for "can be
    ''' ignored" and for a plain "Warning".
    ''' </summary>
    <Theory>
    <InlineData("Error - cannot be ignored", "Cancel")>
    <InlineData("Warning - cannot be ignored", "Cancel")>
    <InlineData("Warning - can be ignored", "OK")>
    <InlineData("Warning", "OK")>
    Public Sub TickPressesTheButtonOfTheDialogsGroup(group As String, button As String)
        Dim dialog As RevitDialog = Raise(group, "Walls overlap.")
        Dim output As String = Printed(Sub()
                                           killer.timertick(Nothing, Nothing)
                                           Until(Function() dialog.IsDisposed)
                                       End Sub)
        Assert.Equal("Dialog button pressed: " & button & " on " & group & ": Walls overlap." & Environment.NewLine, output)
        Dim log As String = killer.Controls("tblog").Text
        ' The message is read from the dialog's read-only document and logged after "Auto Press
        ' Event:". The log then ends with the button pressed and a blank line.
        Assert.Contains("Auto Press Event: " & vbCrLf & "Walls overlap.", log)
        Assert.EndsWith("Pressing Button: " & button & vbCrLf & vbCrLf, log)
    End Sub

    <Fact>
    Public Sub DialogWithNoDocumentIsStillPressed()
        ' With no message, RevitDialog adds no document. The log is expected to hold only the
        ' pressing line, with no "Auto Press Event" entry.
        Dim dialog As RevitDialog = Raise("Warning", Nothing)
        killer.timertick(Nothing, Nothing)
        Assert.True(Until(Function() dialog.IsDisposed))
        Assert.Equal("Pressing Button: OK" & vbCrLf & vbCrLf, killer.Controls("tblog").Text)
    End Sub

    <Fact>
    Public Sub DisableStopsCheckingAndEnableResumesIt()
        ' Interval(1) shortens the check period. The waits below, of 2500 and 3000, are meant to
        ' span a tick at that setting.
        killer.Interval(1)
        Dim button As Control = killer.Controls("cmdEnable")
        ' Clicking cmdEnable while checking is on turns it off: the button then offers "Enable"
        ' and the form turns MediumVioletRed.
        DirectCast(button, Button).PerformClick()
        Assert.Equal("Enable", button.Text)
        Assert.Equal(Drawing.Color.MediumVioletRed, killer.BackColor)
        Dim dialog As RevitDialog = Raise("Warning", "Level is not used.")
        ' While checking is off, the dialog is expected to stay open.
        Assert.False(Until(Function() dialog.IsDisposed, 2500))
        killer.enable()
        Assert.True(Until(Function() dialog.IsDisposed, 3000))
    End Sub

    <Fact>
    Public Sub DisableClickedDuringAScanStaysDisabled()
        killer.Interval(1)
        Dim button As Button = killer.Controls("cmdEnable")
        ' The handler clicks Disable on the log's first change, which happens in the middle of the
        ' scan that presses the first dialog. Checking must stay off afterwards.
        AddHandler killer.Controls("tblog").TextChanged, Sub() If button.Text = "Disable" Then button.PerformClick()
        Dim first As RevitDialog = Raise("Warning", "Level is not used.")
        killer.timertick(Nothing, Nothing)
        Assert.True(Until(Function() first.IsDisposed))
        Dim dialog As RevitDialog = Raise("Warning", "Grid is not used.")
        Assert.False(Until(Function() dialog.IsDisposed, 2500))
        ' The killer is now disabled, so the test closes the second dialog itself.
        dialog.Close()
    End Sub

    <Fact>
    Public Sub DialogClosedDuringAScanLeavesCheckingOn()
        killer.Interval(1)
        Dim first As RevitDialog = Raise("Warning", "Level is not used.")
        ' The first dialog is closed while its own scan is still logging. The scan must then
        ' restore the default cursor and leave checking on, so the second dialog is still pressed.
        AddHandler killer.Controls("tblog").TextChanged, Sub() If Not first.IsDisposed Then first.Close()
        killer.timertick(Nothing, Nothing)
        Assert.Equal(Cursors.Default, killer.Cursor)
        Dim dialog As RevitDialog = Raise("Warning", "Grid is not used.")
        Assert.True(Until(Function() dialog.IsDisposed, 2500))
    End Sub

    <Fact>
    Public Sub ResetFindsTheRevitWindowAgain()
        killer.timertick(Nothing, Nothing)
        ' A tick records the Revit window in the shared field, and cmdReset clears it. A
        ' replacement main window must then be found by the next tick.
        Assert.NotNull(errorWindowKillerForm.revitWindow)
        DirectCast(killer.Controls("cmdReset"), Button).PerformClick()
        Assert.Null(errorWindowKillerForm.revitWindow)
        revit.Close()
        revit = New RevitMainWindow()
        revit.Show()
        Dim dialog As RevitDialog = Raise("Warning", "Room is not enclosed.")
        killer.timertick(Nothing, Nothing)
        Assert.True(Until(Function() dialog.IsDisposed))
    End Sub

    <Fact>
    Public Sub IntervalFollowsTheSecondsBox()
        Dim dialog As RevitDialog = Raise("Warning", "Duplicate instances.")
        ' With the default period, no check is expected within two seconds.
        Assert.False(Until(Function() dialog.IsDisposed, 2000))
        ' Setting the seconds box to 1 is expected to change the period at once, without another
        ' call.
        DirectCast(killer.Controls("nsIntervalSecs"), NumericUpDown).Value = 1
        Assert.True(Until(Function() dialog.IsDisposed, 2500))
    End Sub
End Class

''' <summary>The program's own start, and a tick with no Revit window.</summary>
Public Class NoRevitWindowTests
    ''' <summary>
    ''' xUnit makes a new instance for each test, so this clears the shared field before every test
    ''' here.
    ''' </summary>
    Public Sub New()
        errorWindowKillerForm.revitWindow = Nothing
    End Sub

    <Fact>
    Public Sub ProgramStartsRunningAndAcquiring()
        Dim seen As String = Nothing
        ' The test relies on the program's entry point not returning while its window is open.
        ' This timer, started first, reads the state after a second and closes the window so that
        ' Invoke returns.
        Dim look As New Timer With {.Interval = 1000}
        AddHandler look.Tick, Sub()
                                  look.Stop()
                                  Dim main As Form = Application.OpenForms.OfType(Of errorWindowKillerForm)().Single()
                                  seen = main.Controls("cmdEnable").Text & "|" & main.Controls("tbRevProgram").Text
                                  main.Close()
                              End Sub
        look.Start()
        GetType(errorWindowKillerForm).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}})
        ' Right after start, checking is expected to be on and no Revit window to be found yet.
        Assert.Equal("Disable|Acquiring ....", seen)
    End Sub

    <Fact>
    Public Sub DialogOutsideARevitWindowIsLeftAlone()
        ' This dialog has no owner, so it sits outside any Revit window. The tick is expected to
        ' leave it open, keep "Acquiring ....", and log nothing.
        Dim stray As New RevitDialog("Error - cannot be ignored", "Not in Revit.")
        stray.Show()
        Dim killer As New errorWindowKillerForm()
        killer.timertick(Nothing, Nothing)
        Assert.False(Until(Function() stray.IsDisposed, 500))
        Assert.Equal("Acquiring ....", killer.Controls("tbRevProgram").Text)
        Assert.Equal("", killer.Controls("tblog").Text)
        killer.disable()
        stray.Close()
    End Sub
End Class
