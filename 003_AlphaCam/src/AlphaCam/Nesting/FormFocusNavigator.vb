' Moves keyboard focus through named groups of controls on one form, in place of the form's usual
' tab order while navigation is on. Group names are compared without regard to case. A group is
' built from a list of controls, or from a container's children sorted by position. Each member's
' Enter event is hooked, so focus that arrives by mouse or by code can switch the active group.
' Tab, Shift+Tab and Enter are handled only after StartNavigation, either through the form's
' KeyDown preview or through ProcessNavigationKey called by the host.
Namespace AlphaCam.Nesting
    Public Class FormFocusNavigator

        Private ReadOnly _form As Form
        ''' <summary>
        ''' Holds the controls of each group; the order of each list is the order that navigation
        ''' follows.
        ''' </summary>
        Private ReadOnly _groups As Dictionary(Of String, List(Of Control)) =
            New Dictionary(Of String, List(Of Control))(StringComparer.OrdinalIgnoreCase)

        Private _activeGroup As String = Nothing
        Private _wrapAround As Boolean = True
        Private _enterAdvances As Boolean = False
        Private _isNavigating As Boolean = False
        ''' <summary>
        ''' Maps each control to the group it was last registered under, so a control in two groups
        ''' points to whichever group registered it last.
        ''' </summary>
        Private ReadOnly _controlGroups As New Dictionary(Of Control, String)
        Private _syncOnEnter As Boolean

        Public Property SyncOnEnter As Boolean
            Get
                Return _syncOnEnter
            End Get
            Set
                _syncOnEnter = Value
            End Set
        End Property

        Public Sub New(form As Form)
            SyncOnEnter = True
            If form Is Nothing Then
                Throw New ArgumentNullException(App.Strings.StringTable.GetString797())
            End If
            _form = form
            ' KeyPreview lets Form_KeyDown see keys before the focused control does.
            _form.KeyPreview = True
            AddHandler _form.KeyDown, AddressOf Form_KeyDown
        End Sub

        Private Sub RegisterEnterHandlers(groupName As String, controls As IEnumerable(Of Control))
            For Each ctl As Control In controls
                If ctl IsNot Nothing Then
                    _controlGroups(ctl) = groupName
                    ' Registering a control again attaches another handler; Control_Enter only
                    ' sets the same group again, so the repeated calls change nothing.
                    AddHandler ctl.Enter, AddressOf Control_Enter
                End If
            Next
        End Sub

        Public Property WrapAround As Boolean
            Get
                Return _wrapAround
            End Get
            Set(value As Boolean)
                _wrapAround = value
            End Set
        End Property

        Public Property EnterAdvances As Boolean
            Get
                Return _enterAdvances
            End Get
            Set(value As Boolean)
                _enterAdvances = value
            End Set
        End Property

        Public ReadOnly Property ActiveGroup As String
            Get
                Return _activeGroup
            End Get
        End Property

        Public ReadOnly Property IsNavigating As Boolean
            Get
                Return _isNavigating
            End Get
        End Property

        Public Sub DefineGroup(groupName As String, ParamArray controls As Control())
            If String.IsNullOrWhiteSpace(groupName) Then
                Throw New ArgumentException(App.Strings.StringTable.GetString798())
            End If
            Dim list As New List(Of Control)()
            For Each ctl As Control In controls
                If ctl IsNot Nothing Then
                    list.Add(ctl)
                End If
            Next
            ' Replaces any group with the same name, ignoring case. Controls of the old list keep
            ' their mapping unless the new list maps them again.
            _groups(groupName) = list
            RegisterEnterHandlers(groupName, list)
        End Sub

        Public Sub SetGroupControls(groupName As String, controls As IEnumerable(Of Control))
            If String.IsNullOrWhiteSpace(groupName) Then
                Throw New ArgumentException(App.Strings.StringTable.GetString798())
            End If
            ' A Nothing sequence makes Where throw ArgumentNullException.
            _groups(groupName) = controls.Where(Function(ctl As Control) ctl IsNot Nothing).ToList()
            RegisterEnterHandlers(groupName, _groups(groupName))
        End Sub

        Public Sub DefineGroupFromContainer(groupName As String, container As Control)
            If container Is Nothing Then
                Throw New ArgumentNullException(App.Strings.StringTable.GetString799())
            End If
            ' Takes only the container's direct children and leaves out Labels and PictureBoxes.
            ' They are ordered by Top, then by Left. Example: (Top 10, Left 200), (Top 10, Left
            ' 50) and (Top 40, Left 0) give the order Left 50, then Left 200, then Top 40.
            Dim list As List(Of Control) = container.Controls _
                .Cast(Of Control)() _
                .Where(Function(ctl As Control) Not (TypeOf ctl Is Label) AndAlso Not (TypeOf ctl Is PictureBox)) _
                .OrderBy(Function(ctl As Control) ctl.Top) _
                .ThenBy(Function(ctl As Control) ctl.Left) _
                .ToList()
            _groups(groupName) = list
            RegisterEnterHandlers(groupName, list)
        End Sub

        Private Sub Control_Enter(sender As Object, e As EventArgs)
            ' When a member of another group gets focus during navigation, that group becomes
            ' active, so the next Tab moves within it.
            If _isNavigating AndAlso SyncOnEnter Then
                Dim ctl As Control = TryCast(sender, Control)
                If ctl IsNot Nothing Then
                    Dim groupName As String = Nothing
                    If _controlGroups.TryGetValue(ctl, groupName) AndAlso Not String.Equals(_activeGroup, groupName, StringComparison.OrdinalIgnoreCase) Then
                        _activeGroup = groupName
                    End If
                End If
            End If
        End Sub

        Public Sub UpdateGroupControls(groupName As String, controls As IEnumerable(Of Control))
            If Not _groups.ContainsKey(groupName) Then
                Throw New ArgumentException(App.Strings.StringTable.GetString800() & groupName)
            End If
            Dim newList As List(Of Control) = controls.Where(Function(ctl As Control) ctl IsNot Nothing).ToList()
            ' Removes the mapping of a dropped control only if it still points to this group, so a
            ' control that has moved to another group keeps its new mapping. Its Enter handler
            ' stays attached.
            For Each oldCtl As Control In _groups(groupName)
                Dim mapped As String = Nothing
                If Not newList.Contains(oldCtl) AndAlso _controlGroups.TryGetValue(oldCtl, mapped) AndAlso String.Equals(mapped, groupName, StringComparison.OrdinalIgnoreCase) Then
                    _controlGroups.Remove(oldCtl)
                End If
            Next
            _groups(groupName) = newList
            RegisterEnterHandlers(groupName, newList)
        End Sub

        Public Sub StartNavigation(groupName As String)
            If Not _groups.ContainsKey(groupName) Then
                Throw New ArgumentException(App.Strings.StringTable.GetString800() & groupName)
            End If
            _activeGroup = groupName
            _isNavigating = True
            ' FocusFirst skips controls that cannot take focus; if none can, focus stays where it
            ' is.
            FocusFirst()
        End Sub

        Public Sub StopNavigation()
            ' Only stops key handling; handlers and groups stay in place for a later
            ' StartNavigation.
            _activeGroup = Nothing
            _isNavigating = False
        End Sub

        Public Sub FocusNext()
            MoveFocus(True)
        End Sub

        Public Sub FocusPrevious()
            MoveFocus(False)
        End Sub

        Private Sub Form_KeyDown(sender As Object, e As KeyEventArgs)
            If Not _isNavigating OrElse String.IsNullOrEmpty(_activeGroup) Then Exit Sub
            Dim current As Control = _form.ActiveControl
            ' Walks up the parent chain; if focus is anywhere inside a DataGridView, the grid
            ' keeps its own Tab and Enter behaviour.
            While current IsNot Nothing
                If TypeOf current Is DataGridView Then Exit Sub
                current = current.Parent
            End While
            If e.KeyCode = Keys.Tab Then
                ' Only Shift reverses the direction, so Ctrl+Tab still moves forward.
                Dim forward As Boolean = (e.Modifiers And Keys.Shift) = Keys.None
                ' The key is marked handled only when focus actually moved. At the end of the list
                ' with WrapAround off, Tab falls through to the form's normal handling.
                If MoveFocus(forward) Then
                    e.Handled = True
                    e.SuppressKeyPress = True
                End If
            ElseIf e.KeyCode = Keys.Enter AndAlso e.Modifiers = Keys.None Then
                Dim active As Control = _form.ActiveControl
                ' Enter on a Button clicks it whether or not EnterAdvances is set.
                If TypeOf active Is Button Then
                    DirectCast(active, Button).PerformClick()
                    e.Handled = True
                    e.SuppressKeyPress = True
                    Exit Sub
                End If
                If _enterAdvances AndAlso MoveFocus(True) Then
                    e.Handled = True
                    e.SuppressKeyPress = True
                End If
            End If
        End Sub

        Private Function MoveFocus(forward As Boolean) As Boolean
            Dim controls As List(Of Control) = GetNavigableControls()
            If controls.Count = 0 Then Return False
            Dim active As Control = _form.ActiveControl
            ' -1 when nothing is active or the active control is not in the filtered list. This
            ' includes a container whose child has focus.
            Dim currentIndex As Integer = If(active IsNot Nothing, controls.IndexOf(active), -1)
            Dim targetIndex As Integer
            ' Example with 3 controls: from index 2 going forward, wrapping gives 0; without
            ' wrapping it returns False. From outside the list, forward goes to 0 and backward to
            ' 2.
            If currentIndex < 0 Then
                targetIndex = If(forward, 0, controls.Count - 1)
            ElseIf forward Then
                targetIndex = currentIndex + 1
                If targetIndex >= controls.Count Then
                    If _wrapAround Then
                        targetIndex = 0
                    Else
                        Return False
                    End If
                End If
            Else
                targetIndex = currentIndex - 1
                If targetIndex < 0 Then
                    If _wrapAround Then
                        targetIndex = controls.Count - 1
                    Else
                        Return False
                    End If
                End If
            End If
            Return TryFocus(controls(targetIndex))
        End Function

        Private Function GetNavigableControls() As List(Of Control)
            If String.IsNullOrEmpty(_activeGroup) OrElse Not _groups.ContainsKey(_activeGroup) Then
                Return New List(Of Control)()
            End If
            Dim list As List(Of Control) = _groups(_activeGroup)
            ' Filtered on every call, so hidden or disabled controls are skipped and the indexes
            ' refer to the filtered list.
            Return list.Where(Function(ctl As Control) ctl IsNot Nothing AndAlso IsFocusable(ctl)).ToList()
        End Function

        Private Shared Function IsFocusable(ctl As Control) As Boolean
            Return ctl.Visible AndAlso ctl.Enabled AndAlso ctl.TabStop AndAlso ctl.CanSelect
        End Function

        Private Function TryFocus(ctl As Control) As Boolean
            If ctl Is Nothing OrElse Not IsFocusable(ctl) Then Return False
            Try
                ctl.Select()
                Dim textBox As TextBox = TryCast(ctl, TextBox)
                If textBox IsNot Nothing Then
                    ' SelectAll is posted to the message queue, so it runs after Select and the
                    ' focus change it causes have been handled.
                    textBox.BeginInvoke(New Action(Sub()
                                                       textBox.SelectAll()
                                                   End Sub))
                End If
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Private Sub FocusFirst()
            Dim controls As List(Of Control) = GetNavigableControls()
            If controls.Count > 0 Then TryFocus(controls(0))
        End Sub

        ''' <summary>
        ''' Meant for a host's ProcessCmdKey. keyData carries the modifier bits, which are masked
        ''' off to get the key. Unlike Form_KeyDown, this method neither skips DataGridView controls
        ''' nor clicks Buttons.
        ''' </summary>
        Public Function ProcessNavigationKey(keyData As Keys) As Boolean
            If Not _isNavigating OrElse String.IsNullOrEmpty(_activeGroup) Then Return False
            Dim keyCode As Keys = keyData And Keys.KeyCode
            Dim shiftPressed As Boolean = (keyData And Keys.Shift) = Keys.Shift
            If keyCode = Keys.Tab Then
                Dim forward As Boolean = Not shiftPressed
                Return MoveFocus(forward)
            End If
            ' Enter advances only with no modifiers held. Tab is handled whatever other modifiers
            ' are held besides Shift.
            If _enterAdvances AndAlso keyCode = Keys.Enter AndAlso (keyData And Keys.Modifiers) = Keys.None Then
                Return MoveFocus(True)
            End If
            Return False
        End Function
    End Class
End Namespace
