' Stand-in for Revit: opens its main window and dialogs, then starts errKiller's own entry point
' in this process, because the UI Automation stand-in sees the windows of its own process only.
Module Program
    <STAThread>
    Sub Main(args As String())
        If args.Length = 0 Then
            args = {"Error - cannot be ignored|Elements have duplicate Mark values.",
                    "Warning - can be ignored|Highlighted walls overlap."}
        End If
        Dim revit As New RevitMainWindow(args)
        revit.Show()
        GetType(errKiller.errorWindowKillerForm).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}})
    End Sub
End Module
