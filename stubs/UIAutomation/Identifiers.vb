' Stand-in for UI Automation (System.Windows.Automation), which is Windows only and missing from
' Mono: scopes, conditions, control types, properties, patterns and the cache request.
Namespace System.Windows.Automation
    <Flags>
    Public Enum TreeScope
        Element = 1
        Children = 2
        Descendants = 4
        Subtree = 7
    End Enum

    Public MustInherit Class Condition
        Public Shared ReadOnly TrueCondition As Condition = New AndCondition()
        Friend MustOverride Function Matches(el As AutomationElement) As Boolean
    End Class

    ''' <summary>Exact match of one property's value.</summary>
    Public Class PropertyCondition
        Inherits Condition
        Private ReadOnly mProperty As AutomationProperty
        Private ReadOnly mValue As Object

        Public Sub New(prop As AutomationProperty, value As Object)
            mProperty = prop
            mValue = value
        End Sub

        Friend Overrides Function Matches(el As AutomationElement) As Boolean
            Return el.Matches(mProperty, mValue)
        End Function
    End Class

    Public Class AndCondition
        Inherits Condition
        Private ReadOnly mConditions As Condition()

        Public Sub New(ParamArray conditions As Condition())
            mConditions = conditions
        End Sub

        Friend Overrides Function Matches(el As AutomationElement) As Boolean
            Return Array.TrueForAll(mConditions, Function(c) c.Matches(el))
        End Function
    End Class

    Public NotInheritable Class ControlType
        Public Shared ReadOnly Window As New ControlType(), Button As New ControlType(), CheckBox As New ControlType(),
            RadioButton As New ControlType(), Group As New ControlType(), Document As New ControlType(),
            Edit As New ControlType(), ComboBox As New ControlType(), List As New ControlType(),
            ListItem As New ControlType(), Tab As New ControlType(), TabItem As New ControlType(),
            Pane As New ControlType(), Text As New ControlType(), Custom As New ControlType()

        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class AutomationProperty
        Friend Sub New()
        End Sub
    End Class

    Public NotInheritable Class AutomationPattern
        Friend ReadOnly Create As Func(Of AutomationElement, Object)

        Friend Sub New(factory As Func(Of AutomationElement, Object))
            Create = factory
        End Sub
    End Class

    ''' <summary>Every property is cached, so Add only has to be accepted.</summary>
    Public Class CacheRequest
        Public Property TreeScope As TreeScope = TreeScope.Element

        ''' <summary>
        ''' Add ignores its property here. UI Automation's CacheRequest records each property, so
        ''' that only the requested ones are cached.
        ''' </summary>
        Public Sub Add(prop As AutomationProperty)
        End Sub
    End Class

    Public Class AutomationEventArgs
        Inherits EventArgs
    End Class

    Public Class ElementNotEnabledException
        Inherits InvalidOperationException
    End Class

    ''' <summary>Thrown when an element's window or control has closed.</summary>
    Public Class ElementNotAvailableException
        Inherits InvalidOperationException
    End Class
End Namespace
