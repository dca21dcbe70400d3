' The README's example: a caller of errKiller's public calls, on the stand-in windows from stubs/.
Module Example
    <STAThread>
    Sub Main()
        ' Form1 is shown before sample() runs, and sample() looks for that open window.
        Dim form1 As New Form1StandIn.Form1()
        form1.Show()
        Dim killer As New errKiller.errorWindowKillerForm()
        killer.sample()
        ' The calls above can post button clicks instead of running them, so pending messages are
        ' pumped here before the controls are read back.
        Application.DoEvents()
        Console.WriteLine("form1: combo box " & form1.ComboBox1.Text & ", tab " & form1.TabControl1.SelectedTab.Text &
                          ", check box checked " & form1.CheckBox1.Checked & ", text box " & form1.TextBox1.Text)

        Dim revit As New RevitStandIn.RevitMainWindow()
        revit.Show()
        ' A Visual Basic literal has no escapes, so each doubled backslash reaches
        ' samplepressButton as two characters. PublicCallsTests expects the file name box to end
        ' up with single backslashes.
        Dim pressed As Boolean = errKiller.errorWindowKillerForm.samplepressButton(RevitStandIn.RevitMainWindow.Title,
            "Export Sheets", "C:\\Projects\\Tower\\sheets.pdf", "tbFileName")
        Application.DoEvents()
        Console.WriteLine("samplepressButton: " & pressed & ", file name box " & revit.FileNameBox.Text)
        ' UAgetARUtilsPulldown can give Nothing, which the next line checks before reading the
        ' element's name.
        Dim pulldown = errKiller.errorWindowKillerForm.UAgetARUtilsPulldown("Export")
        Console.WriteLine("UAgetARUtilsPulldown(""Export""): " & If(pulldown Is Nothing, "not found", pulldown.Current.Name))
    End Sub
End Module
