Option Strict Off
Imports System.Windows.Automation
Public Class errorWindowKillerForm
    Private m_Output As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Shared, so every instance of this form uses one identified window. A reset on any instance
    ''' clears it for all of them.
    ''' </summary>
    Public Shared revitWindow As AutomationElement = Nothing
    Private WithEvents t As New Timer
    Private mSubWinName As String = Nothing
    ''' <summary>
    ''' grpTitles and cmdNames are paired by index: a group whose name contains grpTitles(i) causes
    ''' the button named cmdNames(i) to be pressed. Index order is the priority order, and at most
    ''' one button is pressed per tick.
    ''' </summary>
    Dim grpTitles(2) As String
    Dim cmdNames(2) As String
    Sub New()
        grpTitles(0) = "cannot be ignored"
        grpTitles(1) = "can be ignored"
        grpTitles(2) = "warning"

        cmdNames(0) = "Cancel"
        cmdNames(1) = "OK"
        cmdNames(2) = "OK"
        ' This call is required by the designer.
        InitializeComponent()
        ' NumericUpDown.Value is Decimal and Interval is in milliseconds. For example, the default
        ' of 5 gives 5000. The designer range of 1 to 30 seconds gives 1000 to 30000 ms.
        t.Interval = nsIntervalSecs.Value * 1000

        ' Add any initialization after the InitializeComponent() call.
        t.Enabled = True
        ' The button text is still "Enable" at this point, so this call switches the form into its
        ' running state: timer on, button reading "Disable".
        cmdEnable_Click(Nothing, Nothing)
    End Sub
    Public Sub enable()
        t.Enabled = True
    End Sub
    Public Sub disable()
        t.Enabled = False
    End Sub
    ''' <summary>
    ''' The value is in seconds and is not shown in nsIntervalSecs. For example, 2 gives 2000 ms. A
    ''' value below 1 makes Timer.Interval throw ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub Interval(seconds As Integer)
        t.Interval = seconds * 1000
    End Sub

    Public Sub timertick(sender As Object, e As System.EventArgs) Handles t.Tick
        ' The timer is stopped for the whole scan because UAgetRevitSubWindow calls
        ' Application.DoEvents, which could otherwise let another Tick run inside this one.
        t.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        ' A click on cmdEnable during the scan's DoEvents changes its text; the timer then stays as
        ' that click left it.
        Dim buttonText As String = cmdEnable.Text
        Try
            Dim autoMain As AutomationElement = UAgetRevitSubWindow(mSubWinName)
            If autoMain IsNot Nothing Then
                For i = 0 To grpTitles.GetUpperBound(0)
                    Dim autoGrp As AutomationElement = UAfindAutoElementbyName(autoMain, ControlType.Group, grpTitles(i))
                    If autoGrp IsNot Nothing Then
                        ' The button is searched across the whole sub window, not inside the group;
                        ' the group only decides which button name to look for. The match is a
                        ' case-insensitive substring, so "OK" matches any invokable button whose name
                        ' contains "ok".
                        Dim autoBtn As AutomationElement = UAfindAutoElementbyName(autoMain, ControlType.Button, cmdNames(i))
                        If autoBtn IsNot Nothing Then
                            tblog.AppendText("Pressing Button: " & cmdNames(i) & vbCrLf & vbCrLf)
                            tblog.ScrollToCaret()
                            UApressButton(autoBtn)
                            Exit For
                        End If

                    End If
                Next
                'Available: Buttons Cancel, OK
            End If
        Catch ex As Exception
            ' An element that closes during the scan throws. The next tick scans again.
        Finally
            ' Re-enabling restarts the countdown, so the next scan starts one full interval after this
            ' scan ends, not after it began.
            If cmdEnable.Text = buttonText Then t.Enabled = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    Private Sub cmdReset_Click(sender As System.Object, e As System.EventArgs) Handles cmdReset.Click
        ' Only the window reference is cleared. The next tick scans the top-level windows again.
        ' mSubWinName keeps its old value until a new window is found.
        revitWindow = Nothing

    End Sub
    Private Sub cmdEnable_Click(sender As System.Object, e As System.EventArgs) Handles cmdEnable.Click
        If cmdEnable.Text = "Enable" Then
            t.Enabled = True
            cmdEnable.Text = "Disable"
            cmdEnable.BackColor = Color.MediumVioletRed
            Me.BackColor = Color.LightGreen
        Else
            t.Enabled = False
            cmdEnable.Text = "Enable"
            cmdEnable.BackColor = Color.Green
            Me.BackColor = Color.MediumVioletRed
        End If

    End Sub

    Private Sub nsIntervalSecs_ValueChanged(sender As System.Object, e As System.EventArgs) Handles nsIntervalSecs.ValueChanged
        t.Interval = 1000 * nsIntervalSecs.Value

    End Sub
    Private Function UAgetRevitSubWindow(subWinName As String) As AutomationElement
        Dim revWindowNames As New List(Of String)
        If revitWindow Is Nothing Then
            tbRevProgram.Text = "Acquiring ...."
            ' Lets "Acquiring ...." repaint before the blocking scan of all top-level windows.
            Application.DoEvents()

            Dim allElements As System.Windows.Automation.AutomationElementCollection = AutomationElement.RootElement.FindAll(TreeScope.Children, Condition.TrueCondition)
            For Each el As AutomationElement In allElements
                Dim sname As String = ""
                ' Reading Current.Name can throw if the window has closed since FindAll returned.
                ' Such elements are skipped.
                Try
                    sname = el.Current.Name.ToLower
                Catch ex As Exception

                    Continue For
                End Try
                If String.IsNullOrWhiteSpace(sname) Then
                    Continue For
                End If
                If Not revWindowNames.Contains(sname) Then
                    revWindowNames.Add(sname)
                End If

                If sname.StartsWith("autodesk revit") And sname.EndsWith("]") Then
                    revitWindow = el
                    tbRevProgram.Text = sname
                    ' The sub window name is the first 19 characters of the lowercased title:
                    ' "autodesk revit" (14) plus the next five. Substring throws if the title is
                    ' shorter than 19 characters.
                    mSubWinName = sname.Substring(0, 19)
                    ' The parameter is overwritten so the descendant search below uses the name
                    ' just found, even when the caller passed Nothing.
                    subWinName = mSubWinName
                    Exit For
                End If
            Next

        End If
        ' Nothing here means no window has been identified yet. The timer keeps polling until one
        ' is found.
        If subWinName Is Nothing Then Return Nothing
        If revitWindow IsNot Nothing Then
            'scan for event
            subWinName = subWinName.ToLower
            Dim allelems As System.Windows.Automation.AutomationElementCollection = Nothing
            Try
                ' FindAll over every descendant can throw if the window closes during the scan.
                ' allelems then stays Nothing, the function returns Nothing and the window is
                ' forgotten, so the next tick looks for it again.
                allelems = revitWindow.FindAll(TreeScope.Descendants, Condition.TrueCondition)
            Catch ex As Exception
                revitWindow = Nothing

            End Try
            If allelems IsNot Nothing Then
                For Each el As AutomationElement In allelems
                    Dim sname As String = ""
                    Try
                        sname = el.Current.Name.ToLower
                    Catch ex As Exception

                        Continue For
                    End Try
                    If String.IsNullOrWhiteSpace(sname) Then
                        Continue For
                    End If
                    If Not revWindowNames.Contains(sname) Then
                        revWindowNames.Add(sname)
                    End If
                    ' The match is exact on the lowercased name. It finds descendants of the main
                    ' window whose name equals the 19-character prefix.
                    If sname.Equals(subWinName) Then
                        'see if it contains sub window with identified error message
                        Dim doc As AutomationElement = UAfindAutoElementbyName(el, ControlType.Document, "")
                        If doc IsNot Nothing Then
                            tblog.AppendText("Auto Press Event: " & vbCrLf & UAgetDocumentValue(doc) & vbCrLf & vbCrLf)
                            Application.DoEvents()
                        End If
                        ' The element is returned even when it has no Document, so timertick still
                        ' looks for groups and buttons in it.
                        Return el
                    End If
                Next
            End If
        End If
        revWindowNames.Sort()

        Return Nothing
    End Function
    Public Shared Function UAgetDocumentValue(ae As AutomationElement) As String
        ' GetCurrentPattern throws if the element does not support TextPattern, so ae must be a
        ' text-bearing element such as a Document.
        Dim txtPattern As TextPattern = TryCast(ae.GetCurrentPattern(TextPattern.Pattern), TextPattern)
        ' GetText(-1) means no length limit, so the whole document text is returned.
        Return txtPattern.DocumentRange.GetText(-1)
    End Function


#Region "Automation Routines"
#Region "Window Automation"
    Public Shared Function UAgetWindowbyNameNew(nameVal As String) As AutomationElement

        'look in root
        Dim allElements As System.Windows.Automation.AutomationElementCollection = AutomationElement.RootElement.FindAll(TreeScope.Children, Condition.TrueCondition)
        nameVal = nameVal.ToLower
        Dim wnames As New List(Of String)
        For Each el As AutomationElement In allElements
            Dim sname As String = el.Current.Name.ToLower
            If String.IsNullOrWhiteSpace(sname) Then
                Continue For
            End If
            If Not wnames.Contains(sname) Then
                wnames.Add(sname)
            End If

            If sname.Equals(nameVal) Then
                Return el
            End If
        Next
        Return Nothing
    End Function
#End Region
#Region "Combobox Automation"
    Public Shared Function UAselectListItem(ae As AutomationElement, value As String) As AutomationElement
        Dim cRequest As System.Windows.Automation.CacheRequest = New CacheRequest()
        cRequest.Add(AutomationElement.NameProperty)
        ' Element plus Children scope makes one call fill CachedChildren with their names.
        cRequest.TreeScope = TreeScope.Element Or TreeScope.Children
        value = value.ToLower
        Dim cacheElements As AutomationElement = ae.GetUpdatedCache(cRequest)
        For Each listItem As AutomationElement In cacheElements.CachedChildren
            ' Every child whose name equals value, ignoring case, is both selected and invoked,
            ' not only the first. The function always returns Nothing.
            If listItem.Cached.Name.ToLower = value Then
                Dim selectPattern As SelectionItemPattern = TryCast(listItem.GetCurrentPattern(SelectionItemPattern.Pattern), SelectionItemPattern)
                'change the selection of list
                selectPattern.Select()


                Dim invPattern As InvokePattern = TryCast(listItem.GetCurrentPattern(InvokePattern.Pattern), InvokePattern)
                invPattern.Invoke()
            End If

        Next
        Return Nothing
    End Function
#End Region
    ''' <summary>
    ''' Window and button names must match exactly. Returns True only after Invoke succeeds; a
    ''' disabled or failing control shows a message box and returns False.
    ''' </summary>
    Private Function pressButton(winName As String, buttonName As String, Optional fileName As String = Nothing, Optional fileNameId As String = Nothing) As Boolean

        ' Note - this wayt of finding the button is supposed to be more efficient
        Dim propCondition1 As Condition = New PropertyCondition(AutomationElement.ControlTypeProperty, ControlType.Window)
        Dim propCondition2 As Condition = New PropertyCondition(AutomationElement.NameProperty, winName)

        Dim andCond As Condition = New AndCondition(propCondition1, propCondition2)
        Dim scopeForConditions As TreeScope = TreeScope.Children
        Dim parentWindow As AutomationElement = _
           AutomationElement.RootElement.FindFirst(scopeForConditions, andCond)

        Dim searchCondition As Condition = New PropertyCondition(AutomationElement.NameProperty, buttonName)

        'Find the button and click it.
        Dim foundButton As AutomationElement = parentWindow.FindFirst(TreeScope.Descendants, searchCondition)
        If foundButton IsNot Nothing Then
            Try

                Dim filenamecontrol As Condition = New PropertyCondition(AutomationElement.AutomationIdProperty, fileNameId)
                Dim fnameTB As AutomationElement = parentWindow.FindFirst(TreeScope.Descendants, filenamecontrol)
                If fnameTB IsNot Nothing Then
                    Dim v As ValuePattern = TryCast(fnameTB.GetCurrentPattern(ValuePattern.Pattern), ValuePattern)
                    v.SetValue(fileName)
                End If
                Dim iPtrn As InvokePattern = TryCast(foundButton.GetCurrentPattern(InvokePattern.Pattern), InvokePattern)
                iPtrn.Invoke()
                Return True
            Catch ex2 As ElementNotEnabledException    ' the element is disabled
                MsgBox("not enabled")
            Catch ex As Exception
                MsgBox(ex.Message & ex.StackTrace)
            End Try

        End If
        Return False
    End Function

    Private Sub OnInvoked(ByVal Sender As Object, ByVal E As AutomationEventArgs)

        AppendText("Invoked: " & CType(Sender, AutomationElement).Current.AutomationId)

    End Sub

    ''' <summary>
    ''' Automation event handlers run off the UI thread, so the text is posted back through
    ''' BeginInvoke before it touches the TextBox.
    ''' </summary>
    Private Sub AppendText(ByVal Text As String)

        If m_Output.InvokeRequired Then

            m_Output.BeginInvoke(New Action(Of String)(AddressOf AppendText), Text)

        Else

            ' "hh" is a 12-hour clock with no AM/PM, so 14:05 and 02:05 log the same.
            m_Output.AppendText(Date.Now.ToString("hh:mm:ss.fff") & ": " & Text & Environment.NewLine)

        End If

    End Sub
    Public Sub sample()
        Dim autoMain As AutomationElement = UAgetWindowbyName("form1")

        Dim autoCmb As AutomationElement = UAfindAutoElementbyName(autoMain, ControlType.ComboBox, "combobox1")
        Call UAselectcomboItem(autoCmb, "susan")

        Dim autoTab As AutomationElement = UAfindAutoElementbyName(autoMain, ControlType.TabItem, "tabpage1")
        Call UAsetTab(autoTab)

        'press the ok button
        Dim autoBtn As AutomationElement = UAfindAutoElementbyName(autoMain, ControlType.Button, "button2")
        Call UApressButton(autoBtn)

        Dim autoRad As AutomationElement = UAfindAutoElementbyName(autoMain, ControlType.RadioButton, "RADIOBUTTON1")
        UAsetRadioButtonValue(autoRad)

        'set a check box to be checked
        Dim autoCheck As AutomationElement = UAfindAutoElementbyName(autoMain, ControlType.CheckBox, "checkbox1")
        Call UAsetCheckBoxValue(autoCheck, False)

        'set the text of textbox1
        Dim autoTB1 As AutomationElement = UAfindAutoElementbyName(autoMain, ControlType.Edit, "textbox1")
        Call UAsetTextBoxValue(autoTB1, "fred smith")

        'set the list
        Dim lstBox As AutomationElement = UAfindAutoElementbyName(autoMain, ControlType.List, "listbox1")

    End Sub
#Region "Select Tab Automation"
    ''' <summary>
    ''' Only gives the tab focus; nothing is selected or invoked.
    ''' </summary>
    Public Shared Function UAsetTab(ae As AutomationElement)
        ae.SetFocus()
        Return Nothing
    End Function
#End Region
    Public Shared Function UAsetRadioButtonValue(ae As AutomationElement)
        ae.SetFocus()
        'value is not used. It is determined by which radio butoon is chosen->that one has keyboard focus
        Return Nothing
    End Function
    Public Shared Function UAgetpatterns(ae As AutomationElement, Optional extended As Boolean = False) As System.Windows.Automation.AutomationPattern()
        Dim allpatterns() As System.Windows.Automation.AutomationPattern = ae.GetSupportedPatterns()
        For Each pat As AutomationPattern In allpatterns
        Next
        If extended Then
            Dim allproperties() As System.Windows.Automation.AutomationProperty = ae.GetSupportedProperties
            For Each prop As AutomationProperty In allproperties
            Next
        End If

    End Function
    ''' <summary>
    ''' value must match at least one list item exactly, because lstItms(0) is read without a count
    ''' check.
    ''' </summary>
    Public Shared Function UAselectcomboItem(ByVal ae As AutomationElement, ByVal value As String)
        ' https://stackoverflow.com/questions/45549537/ui-automation-combobox-select-item
        'only try to get the value
        Dim comboList As AutomationElement = ae.FindFirst(TreeScope.Children, New PropertyCondition(AutomationElement.ControlTypeProperty, ControlType.List))

        'find the list of items that satisfy name condition
        Dim myCondition As Condition = New PropertyCondition(AutomationElement.NameProperty, value)
        Dim lstItms As AutomationElementCollection = comboList.FindAll(TreeScope.Children, myCondition)
        'is this an active combobox?
        Dim epattern As ExpandCollapsePattern = CType(ae.GetCurrentPattern(ExpandCollapsePattern.Pattern), ExpandCollapsePattern)
        'expand the combobox - this allows selection - note all combo items are UI automation items
        epattern.Expand()
        'the from the collection get the item of interest
        'of all the elements i am only interested int he first.
        Dim el As AutomationElement = lstItms(0)
        'cast the item of interest as a selectionpattern
        'su make sure the element supports the desired pattern.
        'Shows in the Expand wansit available patter
        Dim patternObject As Object = Nothing

        'get the pateern(interface) this object supports
        If el.TryGetCurrentPattern(SelectionItemPattern.Pattern, patternObject) Then
            Dim pattern As SelectionItemPattern = CType(patternObject, SelectionItemPattern)
            'change the selection of list
            pattern.Select()
        End If
        Return Nothing
    End Function
    Public Shared Function UAselectcomboItem1(ByVal ae As AutomationElement, ByVal value As String)
        ' https://stackoverflow.com/questions/45549537/ui-automation-combobox-select-item
        'only try to get the value
        Dim comboList As AutomationElement = ae.FindFirst(TreeScope.Children, New PropertyCondition(AutomationElement.ControlTypeProperty, ControlType.List))

        'find the list of items that satisfy name condition
        Dim myCondition As Condition = New PropertyCondition(AutomationElement.NameProperty, value)
        Dim lstItms As AutomationElementCollection = comboList.FindAll(TreeScope.Children, myCondition)
        'is this an active combobox?
        Dim mycombopatten As PropertyCondition = New PropertyCondition(AutomationElement.ControlTypeProperty, ControlType.ListItem)
        Dim listitemscol As AutomationElementCollection = comboList.FindAll(TreeScope.Children, mycombopatten)

        Dim epattern As ExpandCollapsePattern = CType(ae.GetCurrentPattern(ExpandCollapsePattern.Pattern), ExpandCollapsePattern)
        'expand the combobox - this allows selection - note all combo items are UI automation items
        epattern.Expand()
        'the from the collection get the item of interest
        'of all the elements i am only interested int he first.
        Dim el As AutomationElement = lstItms(0)
        'cast the item of interest as a selectionpattern
        'su make sure the element supports the desired pattern.
        'Shows in the Expand wansit available patter
        Dim patternObject As Object = Nothing

        'get the pateern(interface) this object supports
        If el.TryGetCurrentPattern(SelectionItemPattern.Pattern, patternObject) Then
            Dim pattern As SelectionItemPattern = CType(patternObject, SelectionItemPattern)
            'change the selection of list
            pattern.Select()
        End If
        Return Nothing
    End Function
#Region "Text Box - Document Automation"
    Public Shared Function UAsetTextBoxValue(ByVal ae As AutomationElement, ByVal value As String)
        Dim controlPattern As ValuePattern = TryCast(ae.GetCurrentPattern(ValuePattern.Pattern), ValuePattern)
        ' Calls SetValue only when the value differs, so an unchanged box is left alone.
        If controlPattern.Current.Value <> value Then
            controlPattern.SetValue(value)
        End If
        'does not actually enter anything in the textbox
        'either value of the 4 (values replaces text in tb, select sets text to value in tb, no change 
        'wipes out text in tb, delete Wipes out text in tb
        Return Nothing
    End Function
    Public Shared Function UAsetDocumentValue(ByVal ae As AutomationElement, ByVal value As String)
        Dim strtxt = TryCast(ae.GetCurrentPattern(TextPattern.Pattern), TextPattern).DocumentRange.GetText(0)
        If strtxt = value Then

        End If
        'none of the native patterns seem to work

        Return Nothing
    End Function
#End Region
    ''' <summary>
    ''' set check box to be on or off (check or not checked)
    ''' </summary>
    Public Shared Function UAsetCheckBoxValue(ByVal ae As AutomationElement, ByVal value As Boolean)
        Dim patternObj As Object = Nothing
        If ae.TryGetCurrentPattern(TogglePattern.Pattern, patternObj) Then
            Dim tpat As TogglePattern = TryCast(patternObj, TogglePattern)
            ' CBool of the ToggleState enum maps Off (0) to False, and On (1) and Indeterminate
            ' (2) to True. An indeterminate box therefore counts as checked.
            Dim chkval As Boolean = CBool(tpat.Current.ToggleState)
            If value <> chkval Then
                'toggle it to the value
                tpat.Toggle()
            End If
            ' Returns the state read back after any toggle. True only means On.
            Return If(tpat.Current.ToggleState = ToggleState.On, True, False)
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Returns the first element of the given type, in tree order, whose name contains partName,
    ''' ignoring case. An empty partName matches the first element of that type. Buttons must also
    ''' support InvokePattern, or TogglePattern when isToggleButton is True.
    ''' </summary>
    Public Shared Function UAfindAutoElementbyName(autoMain As AutomationElement, mycontrolType As ControlType, partName As String,
                                       Optional multiLevelSearch As Boolean = True, Optional isToggleButton As Boolean = False) As AutomationElement

        Dim typeCondition As PropertyCondition = New PropertyCondition(AutomationElement.ControlTypeProperty, mycontrolType)
        Dim foundElements As AutomationElementCollection
        If multiLevelSearch Then
            foundElements = autoMain.FindAll(TreeScope.Descendants, typeCondition)

        Else
            foundElements = autoMain.FindAll(TreeScope.Children, typeCondition) 'TreeScope.Child could be Children or Element 
        End If
        If mycontrolType.Equals(ControlType.Button) Then
            'note if button is checked turns into a toggle button and does not satisfy the invoke pattern for a button -
            'so if the control is a button then check if it is not checked (initially)
            'if checked then it is a ToggleButton: a sub type of a button and satisfies the toggleButton pattern
            'has to be the same as was checked when selected that is if not checked thne shoogle
            If Not isToggleButton Then
                For Each element As AutomationElement In foundElements
                    Dim OBJ As Object = Nothing
                    If element.TryGetCurrentPattern(InvokePattern.Pattern, OBJ) Then
                        If element.Current.Name.ToLower.Contains(partName.ToLower) Then
                            Return element
                        End If
                    End If
                Next
                Return Nothing
            Else
                For Each element As AutomationElement In foundElements
                    Dim OBJ As Object = Nothing
                    If element.TryGetCurrentPattern(TogglePattern.Pattern, OBJ) Then
                        If element.Current.Name.ToLower.Contains(partName.ToLower) Then
                            'it is a toggle button pattern and has the searched for name
                            Return element
                        End If
                    End If
                Next
                Return Nothing
            End If

        Else
            For trow = 0 To foundElements.Count - 1
                Dim retElement As AutomationElement = foundElements(trow)
                If retElement.Current.Name.ToLower.Contains(partName.ToLower) Then
                    Return retElement
                End If
            Next
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Exact AutomationId match. Returns the first hit, or Nothing.
    ''' </summary>
    Public Shared Function UAfindAutoElementbyID(autoMain As AutomationElement, mycontrolType As ControlType, AutomationID As String,
                                       Optional multiLevelSearch As Boolean = True, Optional isToggleButton As Boolean = False) As AutomationElement
        Dim idCondition As PropertyCondition = New PropertyCondition(AutomationElement.AutomationIdProperty, AutomationID)
        Dim foundElement As AutomationElement
        If multiLevelSearch Then
            foundElement = autoMain.FindFirst(TreeScope.Descendants, idCondition)

        Else
            foundElement = autoMain.FindFirst(TreeScope.Children, idCondition) 'TreeScope.Child could be Children or Element 
        End If
        Return foundElement
    End Function
#Region "Press Button - Toggle Button Automation"
    ''' <summary>
    ''' Returns False, without pressing, when the element has no InvokePattern.
    ''' </summary>
    Public Shared Function UApressButton(btn As AutomationElement) As Boolean
        Dim OBJButton As Object = Nothing
        If btn.TryGetCurrentPattern(InvokePattern.Pattern, OBJButton) Then
            Dim invokeObj As InvokePattern = TryCast(OBJButton, InvokePattern)
            invokeObj.Invoke()
            Return True
        Else
            Return False
        End If
    End Function
    Public Shared Function UAtoggleButton(btn As AutomationElement, value As Boolean) As Boolean
        Dim patternObj As Object = Nothing
        If btn.TryGetCurrentPattern(TogglePattern.Pattern, patternObj) Then
            Dim tpat As TogglePattern = TryCast(patternObj, TogglePattern)
            Dim chkval As Boolean = CBool(tpat.Current.ToggleState)
            If value <> chkval Then
                'toggle it to the value
                tpat.Toggle()
            End If
            Return If(tpat.Current.ToggleState = ToggleState.On, True, False)
        Else
            Return False
        End If
    End Function
#End Region
    ''' <summary>
    ''' Matches on process main window titles, not automation elements. Returns the first process
    ''' whose title contains partName, ignoring case, as either its title or its Id.
    ''' </summary>
    Public Shared Function UAgetWindowNameOrIDbyPartnameold(partName As String, Optional id As Boolean = False) As String

        'establish a partial match for the window name - return id or name
        Dim processlist As Process() = Process.GetProcesses
        Dim txt As String = Nothing
        For tprocess As Integer = 0 To processlist.GetUpperBound(0)
            txt = processlist(tprocess).MainWindowTitle
            If String.IsNullOrWhiteSpace(txt) Then
                Continue For
            End If
            If txt.ToLower.Contains(partName.ToLower) Then
                If id Then
                    Return processlist(tprocess).Id.ToString
                Else
                    Return txt
                End If
            End If
        Next
        Return Nothing
    End Function
    Public Shared Function UAgetWindowbyName(partName As String) As AutomationElement
        'establish a partial match for the window name - return id or name
        Return UAgetWindowNameOrIDbyPartname(partName, False)
    End Function
    ''' <summary>
    ''' Returns the first top-level window whose name contains partName, ignoring case. Nameless
    ''' windows are skipped.
    ''' </summary>
    Public Shared Function UAgetWindowNameOrIDbyPartname(partName As String, Optional id As Boolean = False) As AutomationElement

        'establish a partial match for the window Automation element
        ' if is not a top level window the first call will return the top level that contains the reuested window
        'second call will the the requested window automationelement.
        Dim allElements As System.Windows.Automation.AutomationElementCollection = AutomationElement.RootElement.FindAll(TreeScope.Children, Condition.TrueCondition)
        For Each el As AutomationElement In allElements
            Dim txt As String = el.Current.Name
            If String.IsNullOrWhiteSpace(txt) Then
                Continue For
            End If
            If txt.ToLower.Contains(partName.ToLower) Then
                Return el
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Walks the ribbon one level at a time with direct-children searches. Every level must exist
    ''' for the next lookup to have a parent.
    ''' </summary>
    Public Shared Function UAgetARUtilsPulldown(val As String) As AutomationElement
        'ribbonhost contains extension pulldowns
        Dim rootpane As AutomationElement = UAgetWindowbyName("revit")
        Dim ribbonHostWindow As AutomationElement = UAfindAutoElementbyName(rootpane, ControlType.Pane, "RibbonHostWindow",
                                                                            False, False)
        'pane for arutils
        Dim pnArutils As AutomationElement = UAfindAutoElementbyName(ribbonHostWindow, ControlType.Custom, "arutils",
                                                                      False, False)

        'pane for each ARUtils item - the pulldowns for arutils or only one level down - expand it
        Dim pnCustval As AutomationElement = UAfindAutoElementbyName(pnArutils, ControlType.Custom, val,
                                                          False, False)

        Return pnCustval
    End Function
#End Region
    Public Shared Function samplepressButton(winName As String, buttonName As String, Optional fileName As String = Nothing, Optional fileNameId As String = Nothing) As Boolean

        ' Note - this wayt of finding the button is supposed to be more efficient
        Dim propCondition1 As Condition = New PropertyCondition(AutomationElement.ControlTypeProperty, ControlType.Window)
        Dim propCondition2 As Condition = New PropertyCondition(AutomationElement.NameProperty, winName)
        Dim andCond As Condition = New AndCondition(propCondition1, propCondition2)
        Dim parentWindow As AutomationElement = Nothing
        Dim cc As Integer = 0
        ' Tries FindFirst up to 50 times with no pause between tries.
        Do
            parentWindow = AutomationElement.RootElement.FindFirst(TreeScope.Children, andCond)
            cc = cc + 1
        Loop While parentWindow Is Nothing And cc < 50

        Dim ribbonHostWindow As AutomationElement = UAfindAutoElementbyName(parentWindow, ControlType.Pane, "RibbonHostWindow",
                                                                                  True, False)

        Dim pnArutils As AutomationElement = UAfindAutoElementbyName(ribbonHostWindow, ControlType.Custom, "arutils",
                                                         True, False)
        cc = 0
        Dim searchCondition As Condition = New PropertyCondition(AutomationElement.NameProperty, buttonName)
        Dim buttons As AutomationElementCollection
        Do
            buttons = pnArutils.FindAll(TreeScope.Subtree, searchCondition)
            cc = cc + 1
            If buttons.Count = 0 And cc < 50 Then
                System.Threading.Thread.Sleep(1000)
            End If
        Loop While buttons.Count = 0 And cc < 50

        If Not buttons Is Nothing Then
            Try
                If Not fileName Is Nothing Then
                    ' Collapses doubled backslashes. For example, "C:\\a\\b" becomes "C:\a\b".
                    fileName = fileName.Replace("\\", "\")
                    Dim filenamecontrol As Condition = New PropertyCondition(AutomationElement.AutomationIdProperty, fileNameId)
                    Dim fnameTB As AutomationElement = parentWindow.FindFirst(TreeScope.Descendants, filenamecontrol)
                    If fnameTB IsNot Nothing Then
                        Dim v As ValuePattern = TryCast(fnameTB.GetCurrentPattern(ValuePattern.Pattern), ValuePattern)
                        v.SetValue(fileName)
                    End If
                End If

                ' Invokes the first button that yields an InvokePattern. At most one button is
                ' pressed.
                For j As Integer = 0 To buttons.Count - 1
                    Dim invPattern As InvokePattern
                    Try
                        invPattern = TryCast(buttons(j).GetCurrentPattern(InvokePattern.Pattern), InvokePattern)
                    Catch ex As Exception
                        Continue For
                    End Try

                    invPattern.Invoke()
                    Return True 'only invoke only one
                Next
            Catch ex2 As ElementNotEnabledException    ' the element is disabled
                MsgBox("not enabled")
            Catch ex As Exception
                MsgBox(ex.Message & ex.StackTrace)
            End Try

        End If
        Return False
    End Function

    ''' <summary>
    ''' Identifies the window as soon as the form is visible, rather than waiting for the first
    ''' tick.
    ''' </summary>
    Private Sub errorWindowKillerForm_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown
        UAgetRevitSubWindow(Nothing)
    End Sub
End Class
