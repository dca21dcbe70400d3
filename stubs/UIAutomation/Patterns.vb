' Stand-in for UI Automation (System.Windows.Automation), which is Windows only and missing from
' Mono: the control patterns, acting on the WinForms control behind the element.
Namespace System.Windows.Automation
    ''' <summary>Posts the click to the control and returns, as UI Automation does.</summary>
    Public Class InvokePattern
        Public Shared ReadOnly Pattern As New AutomationPattern(Function(el) New InvokePattern(el.Control))
        Private ReadOnly mButton As Button

        Private Sub New(target As Button)
            mButton = target
        End Sub

        Public Sub Invoke()
            If Not mButton.Enabled Then Throw New ElementNotEnabledException()
            mButton.TopLevelControl.BeginInvoke(New MethodInvoker(AddressOf mButton.PerformClick))
        End Sub
    End Class

    Public Enum ToggleState
        Off = 0
        [On] = 1
        Indeterminate = 2
    End Enum

    Public Class TogglePattern
        Public Shared ReadOnly Pattern As New AutomationPattern(Function(el) New TogglePattern(el.Control))
        Private ReadOnly mBox As CheckBox

        Private Sub New(target As CheckBox)
            mBox = target
        End Sub

        Public Structure TogglePatternInformation
            Public ReadOnly ToggleState As ToggleState
            Friend Sub New(state As CheckState)
                ToggleState = state
            End Sub
        End Structure

        Public ReadOnly Property Current As TogglePatternInformation
            Get
                Return New TogglePatternInformation(mBox.CheckState)
            End Get
        End Property

        ''' <summary>Steps Off, On, then Indeterminate where the box has three states.</summary>
        Public Sub Toggle()
            mBox.CheckState = (mBox.CheckState + 1) Mod If(mBox.ThreeState, 3, 2)
        End Sub
    End Class

    Public Class ValuePattern
        Public Shared ReadOnly Pattern As New AutomationPattern(Function(el) New ValuePattern(el.Control))
        Private ReadOnly mEdit As Control

        Private Sub New(target As Control)
            mEdit = target
        End Sub

        Public Structure ValuePatternInformation
            Public ReadOnly Value As String
            Friend Sub New(text As String)
                Value = text
            End Sub
        End Structure

        Public ReadOnly Property Current As ValuePatternInformation
            Get
                Return New ValuePatternInformation(mEdit.Text)
            End Get
        End Property

        ''' <summary>
        ''' SetValue here checks only Enabled, so a read-only text box is still changed. UI
        ''' Automation throws InvalidOperationException for a read-only control.
        ''' </summary>
        Public Sub SetValue(value As String)
            If Not mEdit.Enabled Then Throw New ElementNotEnabledException()
            mEdit.Text = value
        End Sub
    End Class

    Public Class TextPattern
        Public Shared ReadOnly Pattern As New AutomationPattern(Function(el) New TextPattern(el.Control))
        Public ReadOnly DocumentRange As TextPatternRange

        Private Sub New(target As Control)
            DocumentRange = New TextPatternRange(target)
        End Sub
    End Class

    Public Class TextPatternRange
        Private ReadOnly mDocument As Control

        Friend Sub New(target As Control)
            mDocument = target
        End Sub

        ''' <summary>At most maxLength characters; -1 for the whole text.</summary>
        Public Function GetText(maxLength As Integer) As String
            Dim text As String = mDocument.Text
            If maxLength < 0 OrElse maxLength >= text.Length Then Return text
            Return text.Substring(0, maxLength)
        End Function
    End Class

    Public Class SelectionItemPattern
        Public Shared ReadOnly Pattern As New AutomationPattern(Function(el) New SelectionItemPattern(el))
        Private ReadOnly mItem As AutomationElement

        Private Sub New(item As AutomationElement)
            mItem = item
        End Sub

        Public Sub [Select]()
            ' Select makes no Enabled check here. UI Automation throws ElementNotEnabledException
            ' for a disabled item.
            DirectCast(mItem.Control, ListControl).SelectedIndex = mItem.Index
        End Sub
    End Class

    Public Class ExpandCollapsePattern
        Public Shared ReadOnly Pattern As New AutomationPattern(Function(el) New ExpandCollapsePattern(el.Control))
        Private ReadOnly mCombo As ComboBox

        Private Sub New(target As ComboBox)
            mCombo = target
        End Sub

        Public Sub Expand()
            mCombo.DroppedDown = True
        End Sub
    End Class
End Namespace
