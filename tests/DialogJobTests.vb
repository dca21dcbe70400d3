Imports errKiller
Imports RevitStandIn

''' <summary>Jobs 1 to 6: the program's start, and errorWindowKillerForm against the Revit stand-in.</summary>
Public Class DialogJobTests
    ''' <summary>Shows the Revit stand-in's main window and an errorWindowKillerForm, runs body, and
    ''' closes both.</summary>
    Private Shared Sub WithRevit(body As Action(Of RevitMainWindow, errorWindowKillerForm))
        errorWindowKillerForm.revitWindow = Nothing
        Dim revit As New RevitMainWindow()
        revit.Show()
        Dim killer As New errorWindowKillerForm()
        killer.Show()
        Try
            body(revit, killer)
        Finally
            killer.disable()
            killer.Dispose()
            revit.Close()
        End Try
    End Sub

    Private Shared Function Raise(revit As RevitMainWindow, group As String, message As String) As RevitDialog
        Dim dialog As New RevitDialog(group, message)
        dialog.Show(revit)
        Application.DoEvents()
        Return dialog
    End Function

    <Fact>
    Public Sub ProgramStartsRunningAndAcquiring()
        errorWindowKillerForm.revitWindow = Nothing
        Dim seen As String = Nothing
        Dim look As New Timer With {.Interval = 1000}
        AddHandler look.Tick, Sub()
                                  look.Stop()
                                  Dim main As Form = Application.OpenForms.OfType(Of errorWindowKillerForm)().Single()
                                  seen = main.Controls("cmdEnable").Text & "|" & main.Controls("tbRevProgram").Text
                                  main.Close()
                              End Sub
        look.Start()
        GetType(errorWindowKillerForm).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}})
        Assert.Equal("Disable|Acquiring ....", seen)
    End Sub

    <Fact>
    Public Sub IdentifiesRevitWindowWhenShown()
        WithRevit(Sub(revit, killer)
                      Assert.True(Until(Function() killer.Controls("tbRevProgram").Text = RevitMainWindow.Title.ToLower()))
                  End Sub)
    End Sub

    <Theory>
    <InlineData("Error - cannot be ignored", "Cancel")>
    <InlineData("Warning - cannot be ignored", "Cancel")>
    <InlineData("Warning - can be ignored", "OK")>
    <InlineData("Warning", "OK")>
    Public Sub TickPressesTheButtonOfTheDialogsGroup(group As String, button As String)
        WithRevit(Sub(revit, killer)
                      Dim dialog As RevitDialog = Raise(revit, group, "Walls overlap.")
                      Dim output As String = Printed(Sub()
                                                         killer.timertick(Nothing, Nothing)
                                                         Until(Function() dialog.IsDisposed)
                                                     End Sub)
                      Assert.Equal("Dialog button pressed: " & button & " on " & group & ": Walls overlap." & Environment.NewLine, output)
                      Dim log As String = killer.Controls("tblog").Text
                      Assert.Contains("Auto Press Event: " & vbCrLf & "Walls overlap.", log)
                      Assert.EndsWith("Pressing Button: " & button & vbCrLf & vbCrLf, log)
                  End Sub)
    End Sub

    <Fact>
    Public Sub DialogWithNoDocumentIsStillPressed()
        WithRevit(Sub(revit, killer)
                      Dim dialog As RevitDialog = Raise(revit, "Warning", Nothing)
                      killer.timertick(Nothing, Nothing)
                      Assert.True(Until(Function() dialog.IsDisposed))
                      Assert.Equal("Pressing Button: OK" & vbCrLf & vbCrLf, killer.Controls("tblog").Text)
                  End Sub)
    End Sub

    <Fact>
    Public Sub DialogOutsideARevitWindowIsLeftAlone()
        errorWindowKillerForm.revitWindow = Nothing
        Dim stray As New RevitDialog("Error - cannot be ignored", "Not in Revit.")
        stray.Show()
        Dim killer As New errorWindowKillerForm()
        Try
            killer.timertick(Nothing, Nothing)
            Assert.False(Until(Function() stray.IsDisposed, 500))
            Assert.Equal("Acquiring ....", killer.Controls("tbRevProgram").Text)
            Assert.Equal("", killer.Controls("tblog").Text)
        Finally
            killer.disable()
            killer.Dispose()
            stray.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DisableStopsCheckingAndEnableResumesIt()
        WithRevit(Sub(revit, killer)
                      killer.Interval(1)
                      Dim button As Control = killer.Controls("cmdEnable")
                      DirectCast(button, Button).PerformClick()
                      Assert.Equal("Enable", button.Text)
                      Assert.Equal(Drawing.Color.MediumVioletRed, killer.BackColor)
                      Dim dialog As RevitDialog = Raise(revit, "Warning", "Level is not used.")
                      Assert.False(Until(Function() dialog.IsDisposed, 2500))
                      killer.enable()
                      Assert.True(Until(Function() dialog.IsDisposed, 3000))
                  End Sub)
    End Sub

    <Fact>
    Public Sub ResetFindsTheRevitWindowAgain()
        WithRevit(Sub(revit, killer)
                      killer.timertick(Nothing, Nothing)
                      Assert.NotNull(errorWindowKillerForm.revitWindow)
                      DirectCast(killer.Controls("cmdReset"), Button).PerformClick()
                      Assert.Null(errorWindowKillerForm.revitWindow)
                      revit.Close()
                      Dim reopened As New RevitMainWindow()
                      reopened.Show()
                      Try
                          Dim dialog As RevitDialog = Raise(reopened, "Warning", "Room is not enclosed.")
                          killer.timertick(Nothing, Nothing)
                          Assert.True(Until(Function() dialog.IsDisposed))
                      Finally
                          reopened.Close()
                      End Try
                  End Sub)
    End Sub

    <Fact>
    Public Sub IntervalFollowsTheSecondsBox()
        WithRevit(Sub(revit, killer)
                      Dim dialog As RevitDialog = Raise(revit, "Warning", "Duplicate instances.")
                      Assert.False(Until(Function() dialog.IsDisposed, 2000))
                      DirectCast(killer.Controls("nsIntervalSecs"), NumericUpDown).Value = 1
                      Assert.True(Until(Function() dialog.IsDisposed, 2500))
                  End Sub)
    End Sub
End Class
