' Stand-in for Revit, the CAD host program that errKiller watches; Revit is not rebuilt. It has
' only what errKiller looks for: the main window's title, its error and warning dialogs, and the
' add-in panel on its ribbon with a file name box.
Public Class RevitMainWindow
    Inherits Form
    Public Const Title As String = "Autodesk Revit 2019 - [Project1 - Floor Plan: Level 1]"
    Public ReadOnly FileNameBox As New TextBox With {.Name = "tbFileName", .Dock = DockStyle.Bottom}
    Private ReadOnly mPending As New Queue(Of String)
    Private WithEvents mNextDialog As New Timer With {.Interval = 1000}

    ''' <summary>Each dialog is GROUP|MESSAGE; they are shown one at a time, the next a moment
    ''' after the last one closes.</summary>
    Public Sub New(ParamArray dialogs As String())
        Text = Title
        Size = New Size(640, 240)
        Dim ribbonHost As New Panel With {.Text = "RibbonHostWindow", .Dock = DockStyle.Top, .Height = 120}
        Dim addInPanel As New Control With {.Text = "ARUtils", .Dock = DockStyle.Fill}
        For Each pulldown As String() In {({"Import", "Import Families"}), ({"Export", "Export Sheets", "Export Schedules"})}
            Dim pulldownControl As New Control With {.Text = pulldown(0), .Dock = DockStyle.Left, .Width = 200}
            For Each name As String In pulldown.Skip(1).Reverse()
                Dim button As New Button With {.Text = name, .Dock = DockStyle.Top}
                AddHandler button.Click, Sub() Console.WriteLine("Ribbon button pressed: " & name & ", file name: " & FileNameBox.Text)
                pulldownControl.Controls.Add(button)
            Next
            addInPanel.Controls.Add(pulldownControl)
        Next
        ribbonHost.Controls.Add(addInPanel)
        Controls.Add(ribbonHost)
        Controls.Add(FileNameBox)
        For Each dialog As String In dialogs
            mPending.Enqueue(dialog)
        Next
        mNextDialog.Enabled = mPending.Count > 0
    End Sub

    Private Sub mNextDialog_Tick(sender As Object, e As EventArgs) Handles mNextDialog.Tick
        mNextDialog.Stop()
        If mPending.Count = 0 Then Return
        Dim parts As String() = mPending.Dequeue().Split("|"c)
        Dim dialog As New RevitDialog(parts(0), If(parts.Length > 1, parts(1), Nothing))
        AddHandler dialog.FormClosed, Sub() mNextDialog.Start()
        dialog.Show(Me)
    End Sub
End Class

''' <summary>An error or warning dialog of the Revit stand-in: the message in a read-only
''' document (none when message is Nothing), a group named for the kind of dialog, OK and Cancel.</summary>
Public Class RevitDialog
    Inherits Form

    Public Sub New(group As String, message As String)
        Text = RevitMainWindow.Title.Substring(0, 19)
        Size = New Size(360, 220)
        Dim groupBox As New GroupBox With {.Text = group, .Dock = DockStyle.Fill}
        If message IsNot Nothing Then
            groupBox.Controls.Add(New RichTextBox With {.Text = message, .ReadOnly = True, .Dock = DockStyle.Fill})
        End If
        Controls.Add(groupBox)
        For Each name As String In {"OK", "Cancel"}
            Dim button As New Button With {.Text = name, .Dock = DockStyle.Bottom}
            AddHandler button.Click, Sub()
                                         Console.WriteLine("Dialog button pressed: " & name & " on " & group & ": " & message)
                                         Close()
                                     End Sub
            Controls.Add(button)
        Next
    End Sub
End Class
