Imports errKiller
Imports Form1StandIn
Imports RevitStandIn

''' <summary>The public calls, on the Revit and form1 stand-ins, and the helpers they rest on.</summary>
Public Class PublicCallsTests
    Implements IDisposable
    ''' <summary>
    ''' Each window a test opens is recorded, so Dispose can close them all whether or not the test
    ''' passed.
    ''' </summary>
    Private ReadOnly opened As New List(Of Form)

    Private Function Open(Of T As Form)(window As T) As T
        opened.Add(window)
        window.Show()
        ' DoEvents lets the window be created and shown before automation looks it up.
        Application.DoEvents()
        Return window
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        opened.ForEach(Sub(window) window.Close())
    End Sub

    <Fact>
    Public Sub SamplePressButtonFillsTheFileNameAndPressesTheRibbonButton()
        Dim revit As RevitMainWindow = Open(New RevitMainWindow())
        Dim pressed As Boolean
        Dim output As String = Printed(Sub()
                                           ' The literal passes doubled backslashes. The assertion
                                           ' below expects single ones in the box:
                                           ' "C:\\out\\rooms.csv" becomes "C:\out\rooms.csv".
                                           pressed = errorWindowKillerForm.samplepressButton(RevitMainWindow.Title, "Export Schedules", "C:\\out\\rooms.csv", "tbFileName")
                                           Application.DoEvents()
                                       End Sub)
        Assert.True(pressed)
        Assert.Equal("C:\out\rooms.csv", revit.FileNameBox.Text)
        Assert.Equal("Ribbon button pressed: Export Schedules, file name: C:\out\rooms.csv" & Environment.NewLine, output)
        ' The pulldown is found by its name, "Import".
        Assert.Equal("Import", errorWindowKillerForm.UAgetARUtilsPulldown("Import").Current.Name)
    End Sub

    <Fact>
    Public Sub SamplePressButtonAnswersFalseForAMissingButton()
        Open(New RevitMainWindow())
        Dim output As String = Printed(Sub()
                                           ' "Export" names a pulldown, not a button, so nothing
                                           ' is pressed and no line is printed.
                                           Assert.False(errorWindowKillerForm.samplepressButton(RevitMainWindow.Title, "Export"))
                                           Application.DoEvents()
                                       End Sub)
        Assert.Equal("", output)
    End Sub

    <Fact>
    Public Sub SamplePressButtonWaitsForTheButtonToAppear()
        Dim revit As RevitMainWindow = Open(New RevitMainWindow())
        ' The ribbon host, its ARUtils panel, the Export pulldown, then the Export Sheets button.
        Dim sheets As Control = revit.Controls(0).Controls(0).Controls(1).Controls(1)
        Threading.Tasks.Task.Delay(1500).ContinueWith(Sub(task) sheets.AccessibleName = "Publish Sheets")
        Dim pressed As Boolean
        Dim output As String = Printed(Sub()
                                           pressed = errorWindowKillerForm.samplepressButton(RevitMainWindow.Title, "Publish Sheets")
                                           Application.DoEvents()
                                       End Sub)
        Assert.True(pressed)
        ' No file name was passed, so the box stays empty in the printed line.
        Assert.Equal("Ribbon button pressed: Export Sheets, file name: " & Environment.NewLine, output)
    End Sub

    <Fact>
    Public Sub SampleDrivesForm1()
        Dim form1 As Form1 = Open(New Form1())
        Dim killer As New errorWindowKillerForm()
        ' Checking is turned off, so dialog checks do not run while sample() drives form1.
        killer.disable()
        Dim output As String = Printed(Sub()
                                           killer.sample()
                                           Application.DoEvents()
                                       End Sub)
        ' The assertions below are what sample() is expected to leave on form1. In particular,
        ' CheckBox1 starts checked and ends unchecked.
        Assert.Equal("susan", form1.ComboBox1.Text)
        Assert.Same(form1.TabPage1, form1.TabControl1.SelectedTab)
        Assert.Equal("Form1: Button2 pressed" & Environment.NewLine, output)
        Assert.Same(form1.RadioButton1, form1.ActiveControl)
        Assert.False(form1.CheckBox1.Checked)
        Assert.Equal("fred smith", form1.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub ToggleButtonIsFoundOnlyAsAToggleButton()
        Dim window As New Form With {.Text = "Formatting"}
        Dim bold As New CheckBox With {.Text = "Bold", .Appearance = Appearance.Button}
        window.Controls.Add(bold)
        Dim windowElement As AutomationElement = errorWindowKillerForm.UAgetWindowbyName(Open(window).Text)
        ' "bold" matches the text "Bold", but the plain lookup is expected to find nothing. With
        ' both extra flags set, the toggle button is found.
        Assert.Null(errorWindowKillerForm.UAfindAutoElementbyName(windowElement, ControlType.Button, "bold"))
        Dim toggle As AutomationElement = errorWindowKillerForm.UAfindAutoElementbyName(windowElement, ControlType.Button, "bold", True, True)
        Assert.True(errorWindowKillerForm.UAtoggleButton(toggle, True))
        ' Asking for True twice leaves the box checked, so UAtoggleButton is expected to set the
        ' state, not flip it.
        Assert.True(errorWindowKillerForm.UAtoggleButton(toggle, True))
        Assert.True(bold.Checked)
    End Sub

    <Fact>
    Public Sub SetCheckBoxValueSetsEitherWayAndNeedsATogglePattern()
        Dim form1 As Form1 = Open(New Form1())
        Dim windowElement As AutomationElement = errorWindowKillerForm.UAgetWindowbyName("form1")
        Dim box As AutomationElement = errorWindowKillerForm.UAfindAutoElementbyName(windowElement, ControlType.CheckBox, "checkbox1")
        ' CheckBox1 starts checked. In these calls the result matches the state asked for, and the
        ' box follows either way.
        Assert.False(errorWindowKillerForm.UAsetCheckBoxValue(box, False))
        Assert.False(form1.CheckBox1.Checked)
        Assert.True(errorWindowKillerForm.UAsetCheckBoxValue(box, True))
        Assert.True(errorWindowKillerForm.UAsetCheckBoxValue(box, True))
        Assert.True(form1.CheckBox1.Checked)
        Dim edit As AutomationElement = errorWindowKillerForm.UAfindAutoElementbyName(windowElement, ControlType.Edit, "textbox1")
        ' A text box has no TogglePattern, so the call is expected to give False.
        Assert.False(errorWindowKillerForm.UAsetCheckBoxValue(edit, True))
    End Sub
End Class
