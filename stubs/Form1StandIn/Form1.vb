' Stand-in for "form1", an outside window that errKiller's sample() drives through UI Automation:
' a plain form with the controls that sample() looks for. Button2 prints when it is pressed.
Public Class Form1
    Inherits Form
    Public ReadOnly ComboBox1 As New ComboBox With {.Name = "ComboBox1", .AccessibleName = "ComboBox1", .DropDownStyle = ComboBoxStyle.DropDownList}
    Public ReadOnly TabControl1 As New TabControl With {.Name = "TabControl1", .Size = New Size(220, 80)}
    Public ReadOnly TabPage1 As New TabPage("TabPage1") With {.Name = "TabPage1"}
    Public ReadOnly TabPage2 As New TabPage("TabPage2") With {.Name = "TabPage2"}
    Public ReadOnly Button2 As New Button With {.Name = "Button2", .Text = "Button2"}
    Public ReadOnly RadioButton1 As New RadioButton With {.Name = "RadioButton1", .Text = "RadioButton1"}
    Public ReadOnly CheckBox1 As New CheckBox With {.Name = "CheckBox1", .Text = "CheckBox1", .Checked = True}
    Public ReadOnly TextBox1 As New TextBox With {.Name = "TextBox1", .AccessibleName = "TextBox1"}
    Public ReadOnly ListBox1 As New ListBox With {.Name = "ListBox1", .AccessibleName = "ListBox1", .Height = 60}

    Public Sub New()
        Text = "Form1"
        Size = New Size(480, 260)
        ComboBox1.Items.AddRange({"fred", "susan", "john"})
        ListBox1.Items.AddRange({"red", "green", "blue"})
        TabControl1.TabPages.AddRange({TabPage1, TabPage2})
        TabControl1.SelectedTab = TabPage2
        AddHandler Button2.Click, Sub() Console.WriteLine("Form1: Button2 pressed")
        Dim layout As New FlowLayoutPanel With {.Dock = DockStyle.Fill}
        layout.Controls.AddRange({ComboBox1, TabControl1, Button2, RadioButton1, CheckBox1, TextBox1, ListBox1})
        Controls.Add(layout)
    End Sub
End Class
