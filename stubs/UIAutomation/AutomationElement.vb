' Stand-in for UI Automation (System.Windows.Automation), which is Windows only and missing from
' Mono. It maps the open WinForms windows and controls of its own process onto automation elements.
Namespace System.Windows.Automation
    Public NotInheritable Class AutomationElement
        Public Shared ReadOnly NameProperty As New AutomationProperty()
        Public Shared ReadOnly ControlTypeProperty As New AutomationProperty()
        Public Shared ReadOnly AutomationIdProperty As New AutomationProperty()

        ' Control is Nothing for the root. Index is -2 for the control itself, -1 for a combo box's list and
        ' the item's index for an item of a list or combo box.
        Friend ReadOnly Control As Control
        Friend ReadOnly Index As Integer
        Private mCached As AutomationElementInformation
        Private mCachedChildren As AutomationElementCollection

        Friend Sub New(target As Control, Optional itemIndex As Integer = -2)
            Control = target
            Index = itemIndex
        End Sub

        Public Shared ReadOnly Property RootElement As AutomationElement
            Get
                Return New AutomationElement(Nothing)
            End Get
        End Property

        Public Structure AutomationElementInformation
            Public ReadOnly Name As String
            Public ReadOnly AutomationId As String
            Public ReadOnly ControlType As ControlType
            Friend Sub New(el As AutomationElement)
                Name = el.GetPropertyValue(NameProperty)
                AutomationId = el.GetPropertyValue(AutomationIdProperty)
                ControlType = el.GetPropertyValue(ControlTypeProperty)
            End Sub
        End Structure

        Public ReadOnly Property Current As AutomationElementInformation
            Get
                Return New AutomationElementInformation(Me)
            End Get
        End Property

        Public ReadOnly Property Cached As AutomationElementInformation
            Get
                Return mCached
            End Get
        End Property

        Public ReadOnly Property CachedChildren As AutomationElementCollection
            Get
                Return mCachedChildren
            End Get
        End Property

        Friend ReadOnly Property Items As IList
            Get
                If TypeOf Control Is ComboBox Then Return DirectCast(Control, ComboBox).Items
                Return DirectCast(Control, ListBox).Items
            End Get
        End Property

        Private Function IsToggleButton() As Boolean
            Return TypeOf Control Is CheckBox AndAlso DirectCast(Control, CheckBox).Appearance = Appearance.Button
        End Function

        Private Function GetControlType() As ControlType
            If Control Is Nothing Then Return ControlType.Pane
            If Index = -1 Then Return ControlType.List
            If Index >= 0 Then Return ControlType.ListItem
            If TypeOf Control Is Form Then Return ControlType.Window
            If TypeOf Control Is Button OrElse IsToggleButton() Then Return ControlType.Button
            If TypeOf Control Is CheckBox Then Return ControlType.CheckBox
            If TypeOf Control Is RadioButton Then Return ControlType.RadioButton
            If TypeOf Control Is GroupBox Then Return ControlType.Group
            If TypeOf Control Is RichTextBox Then Return ControlType.Document
            If TypeOf Control Is TextBox Then Return ControlType.Edit
            If TypeOf Control Is ComboBox Then Return ControlType.ComboBox
            If TypeOf Control Is ListBox Then Return ControlType.List
            If TypeOf Control Is TabControl Then Return ControlType.Tab
            If TypeOf Control Is TabPage Then Return ControlType.TabItem
            If TypeOf Control Is Panel Then Return ControlType.Pane
            If TypeOf Control Is Label Then Return ControlType.Text
            Return ControlType.Custom
        End Function

        Private Sub CheckAvailable()
            If Control IsNot Nothing AndAlso Control.IsDisposed Then Throw New ElementNotAvailableException()
        End Sub

        Private Function GetPropertyValue(prop As AutomationProperty) As Object
            CheckAvailable()
            If prop Is ControlTypeProperty Then Return GetControlType()
            If Control Is Nothing OrElse Index = -1 Then Return ""
            If prop Is AutomationIdProperty Then Return If(Index >= 0, "", Control.Name)
            If Index >= 0 Then Return DirectCast(Control, ListControl).GetItemText(Items(Index))
            If Control.AccessibleName IsNot Nothing Then Return Control.AccessibleName
            Dim type As ControlType = GetControlType()
            If type Is ControlType.Edit OrElse type Is ControlType.Document OrElse type Is ControlType.ComboBox OrElse type Is ControlType.List Then Return ""
            Return Control.Text
        End Function

        Private Function GetChildren() As List(Of AutomationElement)
            Dim children As New List(Of AutomationElement)
            If Control Is Nothing Then
                For Each f As Form In Application.OpenForms
                    If f.Visible AndAlso f.Owner Is Nothing Then children.Add(New AutomationElement(f))
                Next
            ElseIf Index = -2 AndAlso TypeOf Control Is ComboBox Then
                children.Add(New AutomationElement(Control, -1))
            ElseIf Index = -1 OrElse (Index = -2 AndAlso TypeOf Control Is ListBox) Then
                For i As Integer = 0 To Items.Count - 1
                    children.Add(New AutomationElement(Control, i))
                Next
            ElseIf Index = -2 Then
                If TypeOf Control Is Form Then
                    For Each f As Form In DirectCast(Control, Form).OwnedForms
                        If f.Visible Then children.Add(New AutomationElement(f))
                    Next
                End If
                For Each c As Control In Control.Controls
                    children.Add(New AutomationElement(c))
                Next
            End If
            Return children
        End Function

        ''' <summary>The elements within scope, in tree order.</summary>
        Private Function InScope(scope As TreeScope) As List(Of AutomationElement)
            CheckAvailable()
            Dim found As New List(Of AutomationElement)
            If (scope And TreeScope.Element) <> 0 Then found.Add(Me)
            For Each child As AutomationElement In GetChildren()
                If (scope And TreeScope.Descendants) <> 0 Then
                    found.AddRange(child.InScope(TreeScope.Subtree))
                ElseIf (scope And TreeScope.Children) <> 0 Then
                    found.Add(child)
                End If
            Next
            Return found
        End Function

        Public Function FindAll(scope As TreeScope, condition As Condition) As AutomationElementCollection
            Return New AutomationElementCollection(InScope(scope).FindAll(Function(el) condition.Matches(el)))
        End Function

        Public Function FindFirst(scope As TreeScope, condition As Condition) As AutomationElement
            Return InScope(scope).Find(Function(el) condition.Matches(el))
        End Function

        Friend Function Matches(prop As AutomationProperty, value As Object) As Boolean
            Return Object.Equals(GetPropertyValue(prop), value)
        End Function

        ''' <summary>Every property is cached; the request's scope decides whether children are.</summary>
        Public Function GetUpdatedCache(request As CacheRequest) As AutomationElement
            Dim updated As New AutomationElement(Control, Index)
            updated.mCached = Current
            If (request.TreeScope And TreeScope.Children) <> 0 Then
                Dim children As List(Of AutomationElement) = GetChildren()
                For Each child As AutomationElement In children
                    child.mCached = child.Current
                Next
                updated.mCachedChildren = New AutomationElementCollection(children)
            End If
            Return updated
        End Function

        Public Function GetSupportedPatterns() As AutomationPattern()
            Dim type As ControlType = GetControlType()
            If IsToggleButton() OrElse type Is ControlType.CheckBox Then Return {TogglePattern.Pattern}
            If type Is ControlType.Button Then Return {InvokePattern.Pattern}
            If type Is ControlType.Edit Then Return {ValuePattern.Pattern}
            If type Is ControlType.Document Then Return {TextPattern.Pattern}
            If type Is ControlType.ListItem Then Return {SelectionItemPattern.Pattern}
            If type Is ControlType.ComboBox Then Return {ExpandCollapsePattern.Pattern}
            Return {}
        End Function

        ''' <summary>
        ''' This stub always returns the same three properties. UI Automation lists every property
        ''' the element's provider supports.
        ''' </summary>
        Public Function GetSupportedProperties() As AutomationProperty()
            Return {NameProperty, ControlTypeProperty, AutomationIdProperty}
        End Function

        Public Function TryGetCurrentPattern(pattern As AutomationPattern, ByRef patternObject As Object) As Boolean
            patternObject = Nothing
            If Array.IndexOf(GetSupportedPatterns(), pattern) < 0 Then Return False
            patternObject = pattern.Create(Me)
            Return True
        End Function

        Public Function GetCurrentPattern(pattern As AutomationPattern) As Object
            Dim patternObject As Object = Nothing
            If Not TryGetCurrentPattern(pattern, patternObject) Then Throw New InvalidOperationException("Unsupported pattern.")
            Return patternObject
        End Function

        ''' <summary>Focuses the control; a tab page is also selected.</summary>
        Public Sub SetFocus()
            If TypeOf Control Is TabPage Then DirectCast(Control.Parent, TabControl).SelectedTab = Control
            If Control IsNot Nothing Then Control.Focus()
        End Sub
    End Class

    Public Class AutomationElementCollection
        Implements IEnumerable
        Private ReadOnly mElements As List(Of AutomationElement)

        Friend Sub New(elements As List(Of AutomationElement))
            mElements = elements
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mElements.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As AutomationElement
            Get
                Return mElements(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mElements.GetEnumerator()
        End Function
    End Class
End Namespace
