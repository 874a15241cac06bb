' Lets worker threads change Windows Forms controls, read a window handle, close a form or force a
' repaint, each on the thread that owns the control. Every public member is preceded by a delegate
' type with the same signature. That delegate is used only to pass the member back to itself
' through Invoke. All members run their thread check through the private MarshalingControl helper.
' The class keeps no state and its constructor ignores the form it receives, so one instance can
' serve any number of forms and threads.
Imports System.Windows.Forms
Imports System.Drawing
''' <summary>
''' Every setter follows the same pattern. Off the UI thread, it re-invokes itself through the
''' Invoke of the target control or, while the target has no handle yet, of its nearest parent that
''' has one (MarshalingControl), which runs the call on the thread that made that control and blocks
''' the caller until it finishes. On that second pass InvokeRequired is False, so the else branch
''' performs the change. (Under Mono a form still in its Load event reports no InvokeRequired, so
''' marshalling through the form would call the setter again on the calling thread without end.)
''' Targets are typed Object and accessed late-bound, so a member the object lacks fails only at
''' run time.
''' </summary>
Public Class frmThreadSafeControlOperations

    ''' <summary>
    ''' The target controls' handles must already exist before any off-thread call, because Invoke
    ''' needs a created handle.
    ''' </summary>
    Public Sub New(ByRef cForm As Form)
    End Sub

    ''' <summary>
    ''' The control whose thread a change of myControl must run on, as .NET's InvokeRequired finds
    ''' it: myControl, or while it has no handle its nearest parent with one (Mono asks only the
    ''' control itself). Anything else, or a control with no such parent, is returned as it is.
    ''' </summary>
    Private Function MarshalingControl(ByVal myControl As Object) As Object
        ' TryCast gives Nothing for anything that is not a Control, so the loop is skipped.
        ' Otherwise the loop climbs while the current control lacks a handle. For example, a text
        ' box on a panel, neither yet created, on a form that has a handle, gives the form. A
        ' top-level control without a handle ends the climb and is returned itself.
        Dim Marshaling As Control = TryCast(myControl, Control)
        Do While Marshaling IsNot Nothing AndAlso Not Marshaling.IsHandleCreated AndAlso Marshaling.Parent IsNot Nothing
            Marshaling = Marshaling.Parent
        Loop
        ' Marshaling is Nothing only when TryCast failed, so non-controls come back unchanged and
        ' must provide InvokeRequired and Invoke themselves.
        Return If(Marshaling, myControl)
    End Function

    ''' <summary>
    ''' The delegate's parameters match the method below it, so AddressOf can hand that method to
    ''' Invoke along with the original arguments in the same order.
    ''' </summary>
    Delegate Sub SetEnabledCallback(ByVal myControl As Object, ByVal enabled As Boolean)
    Public Sub SetEnabled(ByVal myControl As Object, ByVal enabled As Boolean)
        ' If neither the control nor a parent has a handle yet, InvokeRequired is False, so the
        ' property is set directly on the calling thread.
        If (MarshalingControl(myControl).InvokeRequired) Then
            Dim d As New SetEnabledCallback(AddressOf SetEnabled)
            ' Invoke waits for the setter on the owning thread, and an exception thrown there
            ' surfaces here in the worker's call. The parent walk runs a second time because its
            ' result is not cached.
            MarshalingControl(myControl).Invoke(d, myControl, enabled)
        Else
            myControl.Enabled = enabled
        End If
    End Sub

    Delegate Sub SetTextCallback(ByVal myControl As Object, ByVal text As String)
    Public Sub SetText(ByVal myControl As Object, ByVal text As String)
        If (MarshalingControl(myControl).InvokeRequired) Then
            Dim d As New SetTextCallback(AddressOf SetText)
            MarshalingControl(myControl).Invoke(d, myControl, text)
        Else
            ' Visual Basic late binding matches member names without regard to case, so the
            ' lower-case text, visible and close still reach Text, Visible and Close.
            myControl.text = text
        End If
    End Sub

    Delegate Sub SetTextOfObjectCallback(ByVal myControl As Object, ByVal text As String, ObjectToSetText As Object)
    Public Sub SetTextOfObject(ByVal myControlToCheckThread As Object, ByVal text As String, ObjectToSetText As Object)
        ' The thread is judged by the first argument, but the change lands on the third. So the
        ' changed object needs no Invoke of its own, but it must belong to the same thread as the
        ' checked control. All three arguments pass unchanged through Invoke.
        If (MarshalingControl(myControlToCheckThread).InvokeRequired) Then
            Dim d As New SetTextOfObjectCallback(AddressOf SetTextOfObject)
            MarshalingControl(myControlToCheckThread).Invoke(d, myControlToCheckThread, text, ObjectToSetText)
        Else
            ObjectToSetText.text = text
        End If
    End Sub

    Delegate Sub SetValueCallback(ByVal myControl As Object, ByVal value As Double)
    Public Sub SetValue(ByVal myControl As Object, ByVal value As Double)
        If (MarshalingControl(myControl).InvokeRequired) Then
            Dim d As New SetValueCallback(AddressOf SetValue)
            MarshalingControl(myControl).Invoke(d, myControl, value)
        Else
            ' The Double is converted at run time to the target's Value type. A value outside a
            ' ProgressBar's or NumericUpDown's Minimum to Maximum range makes the property throw.
            myControl.Value = value
        End If
    End Sub

    Delegate Sub SetVisibleCallback(ByVal myControl As Object, ByVal visible As Boolean)
    Public Sub SetVisible(ByVal myControl As Object, ByVal visible As Boolean)
        If (MarshalingControl(myControl).InvokeRequired) Then
            Dim d As New SetVisibleCallback(AddressOf SetVisible)
            MarshalingControl(myControl).Invoke(d, myControl, visible)
        Else
            myControl.visible = visible
        End If
    End Sub

    Delegate Sub SetForeColorCallback(ByVal myControl As Object, ByVal forecolor As Color)
    Public Sub SetForeColor(ByVal myControl As Object, ByVal forecolor As Color)
        If (MarshalingControl(myControl).InvokeRequired) Then
            Dim d As New SetForeColorCallback(AddressOf SetForeColor)
            MarshalingControl(myControl).Invoke(d, myControl, forecolor)
        Else
            myControl.ForeColor = forecolor
        End If
    End Sub

    Delegate Sub SetForeColorOfObjectCallback(ByVal myControl As Object, ByVal forecolor As Color, ObjectToSetForeColor As Object)
    Public Sub SetForeColorOfObject(ByVal myControlToCheckThread As Object, ByVal forecolor As Color, ObjectToSetForeColor As Object)
        If (MarshalingControl(myControlToCheckThread).InvokeRequired) Then
            Dim d As New SetForeColorOfObjectCallback(AddressOf SetForeColorOfObject)
            MarshalingControl(myControlToCheckThread).Invoke(d, myControlToCheckThread, forecolor, ObjectToSetForeColor)
        Else
            ObjectToSetForeColor.ForeColor = forecolor
        End If
    End Sub

    Delegate Sub SetBackColorCallback(ByVal myControl As Object, ByVal forecolor As Color)
    Public Sub SetBackColor(ByVal myControl As Object, ByVal backcolor As Color)
        If (MarshalingControl(myControl).InvokeRequired) Then
            Dim d As New SetBackColorCallback(AddressOf SetBackColor)
            MarshalingControl(myControl).Invoke(d, myControl, backcolor)
        Else
            myControl.BackColor = backcolor
        End If
    End Sub
    Delegate Sub SetDataSourceCallback(ByVal myControl As Object, ByVal DataSource As Object)
    Public Sub SetDataSource(ByVal myControl As Object, ByVal DataSource As Object)
        If (MarshalingControl(myControl).InvokeRequired) Then
            Dim d As New SetDataSourceCallback(AddressOf SetDataSource)
            MarshalingControl(myControl).Invoke(d, myControl, DataSource)
        Else
            myControl.DataSource = DataSource
        End If
    End Sub

    Delegate Sub SetDisplayMemberCallback(ByVal myControl As Object, ByVal DisplayMember As String)
    Public Sub SetDisplayMember(ByVal myControl As Object, ByVal DisplayMember As String)
        If (MarshalingControl(myControl).InvokeRequired) Then
            Dim d As New SetDisplayMemberCallback(AddressOf SetDisplayMember)
            MarshalingControl(myControl).Invoke(d, myControl, DisplayMember)
        Else
            myControl.DisplayMember = DisplayMember
        End If
    End Sub

    Delegate Sub SetValueMemberCallback(ByVal myControl As Object, ByVal ValueMember As String)
    Public Sub SetValueMember(ByVal myControl As Object, ByVal ValueMember As String)
        If (MarshalingControl(myControl).InvokeRequired) Then
            Dim d As New SetValueMemberCallback(AddressOf SetValueMember)
            MarshalingControl(myControl).Invoke(d, myControl, ValueMember)
        Else
            myControl.ValueMember = ValueMember
        End If
    End Sub


    Delegate Sub SetTopCallback(ByVal myControl As Object, ByVal Top As Integer)
    Public Sub SetTop(ByVal myControl As Object, ByVal Top As Integer)
        If (MarshalingControl(myControl).InvokeRequired) Then
            Dim d As New SetTopCallback(AddressOf SetTop)
            ' Top and Left are moved by separate Invokes, so a control can be painted at an
            ' in-between position between a SetTop and a following SetLeft.
            MarshalingControl(myControl).Invoke(d, myControl, Top)
        Else
            myControl.Top = Top
        End If
    End Sub

    Delegate Sub SetLeftCallback(ByVal myControl As Object, ByVal Left As Integer)
    Public Sub SetLeft(ByVal myControl As Object, ByVal Left As Integer)
        If (MarshalingControl(myControl).InvokeRequired) Then
            Dim d As New SetLeftCallback(AddressOf SetLeft)
            MarshalingControl(myControl).Invoke(d, myControl, Left)
        Else
            myControl.Left = Left
        End If
    End Sub
    Delegate Sub SetWidthCallback(ByVal myControl As Object, ByVal Width As Integer)
    Public Sub SetWidth(ByVal myControl As Object, ByVal Width As Integer)
        If (MarshalingControl(myControl).InvokeRequired) Then
            Dim d As New SetWidthCallback(AddressOf SetWidth)
            MarshalingControl(myControl).Invoke(d, myControl, Width)
        Else
            myControl.Width = Width
        End If
    End Sub

    Delegate Sub SetHeightCallback(ByVal myControl As Object, ByVal Height As Integer)
    Public Sub SetHeight(ByVal myControl As Object, ByVal Height As Integer)
        If (MarshalingControl(myControl).InvokeRequired) Then
            Dim d As New SetHeightCallback(AddressOf SetHeight)
            MarshalingControl(myControl).Invoke(d, myControl, Height)
        Else
            myControl.Height = Height
        End If
    End Sub

    Delegate Sub SetSelectedIndexCallback(ByVal myControl As Object, ByVal SelectedIndex As Integer)
    Public Sub SetSelectedIndex(ByVal myControl As Object, ByVal SelectedIndex As Integer)
        If (MarshalingControl(myControl).InvokeRequired) Then
            Dim d As New SetSelectedIndexCallback(AddressOf SetSelectedIndex)
            MarshalingControl(myControl).Invoke(d, myControl, SelectedIndex)
        Else
            ' An index of -1 clears the selection of a ComboBox or ListBox; any other index
            ' outside the item list throws from the property.
            myControl.SelectedIndex = SelectedIndex

        End If
    End Sub

    Delegate Sub SetSelectedValueCallback(ByVal myControl As Object, ByVal SelectedValue As Integer)
    Public Sub SetSelectedValue(ByVal myControl As Object, ByVal SelectedValue As Integer)
        If (MarshalingControl(myControl).InvokeRequired) Then
            Dim d As New SetSelectedValueCallback(AddressOf SetSelectedValue)
            MarshalingControl(myControl).Invoke(d, myControl, SelectedValue)
        Else
            ' Only Integer keys can be passed. A ListControl refuses to set SelectedValue while
            ' its ValueMember is empty, so SetValueMember has to run first.
            myControl.SelectedValue = SelectedValue

        End If
    End Sub


    Delegate Sub SetItemCheckedCallback(ByVal myControl As Object, ByVal Index As Integer, ByVal value As Boolean)
    Public Sub SetItemChecked(ByVal myControl As Object, ByVal Index As Integer, ByVal value As Boolean)
        If (MarshalingControl(myControl).InvokeRequired) Then
            Dim d As New SetItemCheckedCallback(AddressOf SetItemChecked)
            MarshalingControl(myControl).Invoke(d, myControl, Index, value)
        Else
            ' This is a method call rather than a property write; CheckedListBox.SetItemChecked
            ' throws when Index is outside its items.
            myControl.SetItemChecked(Index, value)
        End If
    End Sub


    Delegate Sub SetMinimumCallback(ByVal myControl As Object, ByVal Minimum As Decimal)
    Public Sub SetMinimum(ByVal myControl As Object, ByVal Minimum As Decimal)
        If (MarshalingControl(myControl).InvokeRequired) Then
            Dim d As New SetMinimumCallback(AddressOf SetMinimum)
            MarshalingControl(myControl).Invoke(d, myControl, Minimum)
        Else
            ' A NumericUpDown keeps Minimum no greater than Maximum by moving the other bound when
            ' one is set past it. So either call order reaches a valid requested range. For
            ' example, going from 10–20 to 0–5, SetMaximum(5) first gives 5–5, and SetMinimum(0)
            ' then gives 0–5.
            myControl.Minimum = Minimum
        End If
    End Sub

    Delegate Sub SetMaximumCallback(ByVal myControl As Object, ByVal Maximum As Decimal)
    Public Sub SetMaximum(ByVal myControl As Object, ByVal Maximum As Decimal)
        If (MarshalingControl(myControl).InvokeRequired) Then
            Dim d As New SetMaximumCallback(AddressOf SetMaximum)
            MarshalingControl(myControl).Invoke(d, myControl, Maximum)
        Else
            myControl.Maximum = Maximum
        End If
    End Sub


    Delegate Sub SetIncrementCallback(ByVal myControl As Object, ByVal Increment As Decimal)
    Public Sub SetIncrement(ByVal myControl As Object, ByVal Increment As Decimal)
        If (MarshalingControl(myControl).InvokeRequired) Then
            Dim d As New SetIncrementCallback(AddressOf SetIncrement)
            MarshalingControl(myControl).Invoke(d, myControl, Increment)
        Else
            ' NumericUpDown rejects a negative Increment; the exception raised on the owning
            ' thread is passed back through Invoke.
            myControl.Increment = Increment
        End If
    End Sub

    Delegate Sub SetCheckedCallback(ByVal myControl As Object, ByVal Checked As Boolean)
    Public Sub SetChecked(ByVal myControl As Object, ByVal Checked As Boolean)
        If (MarshalingControl(myControl).InvokeRequired) Then
            Dim d As New SetCheckedCallback(AddressOf SetChecked)
            MarshalingControl(myControl).Invoke(d, myControl, Checked)
        Else
            myControl.Checked = Checked
        End If
    End Sub

    Delegate Function GetHandleCallback(ByVal myControl As Object) As IntPtr
    ''' <summary>
    ''' This is the only member returning a value: Invoke hands the callback's IntPtr back boxed as
    ''' Object, and CType unboxes it.
    ''' </summary>
    Public Function GetHandle(ByVal myControl As Object) As IntPtr
        Dim Handle As Object
        If (MarshalingControl(myControl).InvokeRequired) Then
            Dim d As New GetHandleCallback(AddressOf GetHandle)
            Handle = MarshalingControl(myControl).Invoke(d, myControl)
            Return (CType(Handle, IntPtr))
        Else
            ' Reading Handle creates the handle if it does not exist yet, on whatever thread runs
            ' this branch. Called from a worker before any handle exists, the window would belong
            ' to that worker.
            Handle = myControl.Handle
            Return (CType(Handle, IntPtr))
        End If
    End Function

    Delegate Sub CloseFormCallback(ByVal myControl As Object)
    Public Sub CloseForm(ByVal myControl As Object)
        If (MarshalingControl(myControl).InvokeRequired) Then
            Dim d As New CloseFormCallback(AddressOf CloseForm)
            MarshalingControl(myControl).Invoke(d, myControl)
        Else
            ' Close exists on forms, so myControl has to be a Form here and any other control
            ' fails at run time. Invoke returns only after the form's closing handlers have run.
            myControl.close()
        End If
    End Sub

    Delegate Sub RefreshCallback(ByVal myControl As Object)
    Public Sub RefreshControl(ByVal myControl As Object)
        If (MarshalingControl(myControl).InvokeRequired) Then
            Dim d As New RefreshCallback(AddressOf RefreshControl)
            MarshalingControl(myControl).Invoke(d, myControl)
        Else
            ' Refresh invalidates the control and its children and repaints them before returning,
            ' whereas Invalidate only queues the paint.
            myControl.Refresh()
        End If
    End Sub


End Class
