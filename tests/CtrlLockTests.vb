Imports Xunit

''' <summary>
''' xUnit creates a new instance for each test and disposes it afterwards, so every test gets its
''' own form.
''' </summary>
Public Class CtrlLockTests
    Implements IDisposable

    Private ReadOnly form As New Form
    Private ReadOnly day As New DateTime(2024, 3, 9, 14, 5, 6)

    ''' <summary>
    ''' Items are added and the form is shown before CtrlType is set; a child of a hidden form
    ''' reports Visible as False, so the visibility checks depend on the Show call.
    ''' </summary>
    Private Function Host(type As CtrlLock.enumCtrlType, ParamArray items() As Object) As CtrlLock
        Dim c As New CtrlLock
        c.GetComboBox.Items.AddRange(items)
        form.Controls.Add(c)
        form.Show()
        c.CtrlType = type
        Return c
    End Function

    ''' <summary>
    ''' Looks up the inner text box by its name, "txtlock", and returns it as a TextBox.
    ''' </summary>
    Private Shared Function Locked(c As CtrlLock) As TextBox
        Return c.Controls("txtlock")
    End Function

    ''' <summary>
    ''' Disposing the form also disposes every CtrlLock hosted on it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    <Fact>
    Public Sub CtrlTypeShowsOnlyItsEditorAndSetsTheBoxMaxLength()
        Dim c = Host(CtrlLock.enumCtrlType.DateTime)
        Assert.Equal({False, True, False}, {c.GetComboBox.Visible, c.GetDateTimePicker.Visible, Locked(c).Visible})
        ' In date mode the text box keeps a MaxLength of 512; after the switch to ComboBox it
        ' copies the combo's 7.
        Assert.Equal(512, Locked(c).MaxLength)
        c.GetComboBox.MaxLength = 7
        c.CtrlType = CtrlLock.enumCtrlType.ComboBox
        Assert.Equal({True, False, False}, {c.GetComboBox.Visible, c.GetDateTimePicker.Visible, Locked(c).Visible})
        Assert.Equal(7, Locked(c).MaxLength)
    End Sub

    <Fact>
    Public Sub LockShowsTheValueAndUnlockBringsTheEditorBack()
        Dim c = Host(CtrlLock.enumCtrlType.ComboBox, "Apple", "Banana")
        c.GetComboBox.SelectedIndex = 1
        ' The box is cleared first, so the next check proves that locking copies "Banana" into it.
        Locked(c).Text = ""
        c.CtrlEnable = False
        Assert.False(c.GetComboBox.Visible)
        Assert.True(Locked(c).Visible)
        Assert.Equal("Banana", Locked(c).Text)
        c.CtrlEnable = True
        Assert.True(c.GetComboBox.Visible)
        Assert.False(Locked(c).Visible)

        Dim d = Host(CtrlLock.enumCtrlType.DateTime)
        d.GetDateTimePicker.Value = day
        d.CtrlEnable = False
        Assert.False(d.GetDateTimePicker.Visible)
        ' With the picker's default Long format, the locked text is the long date string.
        Assert.Equal(day.ToLongDateString, Locked(d).Text)
        d.CtrlEnable = True
        Assert.True(d.GetDateTimePicker.Visible)
    End Sub

    <Fact>
    Public Sub TextChoosesAnItemByItsStart()
        Dim c = Host(CtrlLock.enumCtrlType.ComboBox, "Apple", "Banana", "Bandana")
        ' "ban" matches both "Banana" and "Bandana", and the earlier item, "Banana", is selected.
        c.Text = "ban"
        Assert.Equal("Banana", c.GetComboBox.SelectedItem)
        ' With the default style, text that matches no item leaves the selection as it was. After
        ' switching to DropDown, free text is accepted.
        c.Text = "kiwi"
        Assert.Equal("Banana", c.GetComboBox.SelectedItem)
        c.CtrlCBDropDownStyle = ComboBoxStyle.DropDown
        c.Text = "kiwi"
        Assert.Equal("kiwi", c.GetComboBox.Text)

        Dim d = Host(CtrlLock.enumCtrlType.DateTime)
        d.CtrlDateValue = day
        ' Text assigned to a date control changes neither the value nor the box.
        d.Text = "kiwi"
        Assert.Equal(day, d.CtrlDateValue)
        Assert.Equal(day.ToLongDateString, Locked(d).Text)
    End Sub

    <Fact>
    Public Sub TextReadsTheEditorWhileEditingAndTheBoxWhileLocked()
        Dim c = Host(CtrlLock.enumCtrlType.ComboBox, "Apple")
        c.GetComboBox.SelectedIndex = 0
        ' While editing, Text reads the combo and ignores the box. Once locked, it reads the box.
        Locked(c).Text = "other"
        Assert.Equal("Apple", c.Text)
        c.CtrlEnable = False
        Locked(c).Text = "other"
        Assert.Equal("other", c.Text)

        Dim d = Host(CtrlLock.enumCtrlType.DateTime)
        Assert.Equal(d.GetDateTimePicker.Text, d.Text)
    End Sub

    <Fact>
    Public Sub DateValueAndItsTextFollowThePickerFormat()
        Dim d = Host(CtrlLock.enumCtrlType.DateTime)
        d.CtrlDateValue = day
        Assert.Equal(day, d.GetDateTimePicker.Value)
        ' Expected box text for each picker format. Custom maps to the short date string.
        Dim expected As New Dictionary(Of DateTimePickerFormat, String) From {
            {DateTimePickerFormat.Long, day.ToLongDateString}, {DateTimePickerFormat.Short, day.ToShortDateString},
            {DateTimePickerFormat.Time, day.ToLongTimeString}, {DateTimePickerFormat.Custom, day.ToShortDateString}}
        For Each pair In expected
            d.GetDateTimePicker.Format = pair.Key
            d.CtrlDateValue = day
            Assert.Equal(pair.Value, Locked(d).Text)
        Next
    End Sub

    <Fact>
    Public Sub PlaceholderStandsForTheDateOnceRefreshed()
        Dim d = Host(CtrlLock.enumCtrlType.DateTime)
        d.CtrlDateValue = day
        ' Setting the placeholder alone leaves the date text in place. Locking refreshes the box
        ' to "none", and clearing the placeholder brings the date text back.
        d.CtrlInvalidText = "none"
        Assert.Equal(day.ToLongDateString, Locked(d).Text)
        d.CtrlEnable = False
        Assert.Equal("none", d.Text)
        d.CtrlInvalidText = ""
        Assert.Equal(day.ToLongDateString, d.GetTextBox.Text)
    End Sub

    <Fact>
    Public Sub ComboSettingsReachTheComboAndOnlyInDropDownModeTheBox()
        Dim c = Host(CtrlLock.enumCtrlType.ComboBox)
        ' In combo mode the length reaches both the combo and the box. In date mode only the combo
        ' changes, and the box stays at 512.
        c.CtrlCBMaxLength = 9
        Assert.Equal(9, c.GetComboBox.MaxLength)
        Assert.Equal(9, Locked(c).MaxLength)
        c.CtrlCBDropDownStyle = ComboBoxStyle.Simple
        Assert.Equal(ComboBoxStyle.Simple, c.GetComboBox.DropDownStyle)

        Dim d = Host(CtrlLock.enumCtrlType.DateTime)
        d.CtrlCBMaxLength = 5
        Assert.Equal(5, d.GetComboBox.MaxLength)
        Assert.Equal(512, Locked(d).MaxLength)
    End Sub

    <Fact>
    Public Sub InnerControlsFollowTheWidth()
        Dim c = Host(CtrlLock.enumCtrlType.ComboBox)
        ' Every inner control is expected at (0, 0) with the host's width of 321.
        c.Width = 321
        For Each inner As Control In c.Controls
            Assert.Equal(New Drawing.Point(0, 0), inner.Location)
            Assert.Equal(321, inner.Width)
        Next
    End Sub

    ''' <summary>
    ''' Holds the sender and arguments from the last call to Receive.
    ''' </summary>
    Private received As Object()

    Private Sub Receive(sender As Object, e As EventArgs)
        received = {sender, e}
    End Sub

    <Fact>
    Public Sub InnerEventsReachTheHost()
        Dim c = Host(CtrlLock.enumCtrlType.ComboBox, "Apple", "Banana")
        AddHandler c.CBSelectedIndexChanged, AddressOf Receive
        ' Selecting an item raises CBSelectedIndexChanged with the inner combo as sender and also
        ' copies the item into the box.
        c.GetComboBox.SelectedIndex = 1
        Assert.Same(c.GetComboBox, received(0))
        Assert.Equal("Banana", Locked(c).Text)

        Dim dp As Control = c.GetDateTimePicker, cb As Control = c.GetComboBox
        ' Each row holds the host event name, the inner control, the inner event name and the
        ' argument object to raise it with.
        For Each row In {({"DPCloseUp", dp, "CloseUp", New EventArgs}), ({"DPLostFocus", dp, "LostFocus", New EventArgs}),
                         ({"DPKeyPress", dp, "KeyPress", New KeyPressEventArgs("k"c)}), ({"DPTextChanged", dp, "TextChanged", New EventArgs}),
                         ({"DPKeyDown", dp, "KeyDown", New KeyEventArgs(Keys.K)}), ({"DPKeyUp", dp, "KeyUp", New KeyEventArgs(Keys.K)}),
                         ({"DPGotFocus", dp, "GotFocus", New EventArgs}), ({"CBLostFocus", cb, "LostFocus", New EventArgs})}
            Dim hostEvent = GetType(CtrlLock).GetEvent(row(0))
            ' Receive is bound to each host event through reflection, using the event's own
            ' handler type.
            hostEvent.AddEventHandler(c, [Delegate].CreateDelegate(hostEvent.EventHandlerType, Me, "Receive"))
            received = Nothing
            ' Calls the inner control's non-public On<Event> method, which raises the event
            ' without user input.
            row(1).GetType().GetMethod("On" & row(2), Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(row(1), {row(3)})
            Assert.NotNull(received)
            ' Assert.Same checks that the host passes on the very same sender and argument
            ' objects.
            Assert.Same(row(1), received(0))
            Assert.Same(row(3), received(1))
        Next
    End Sub
End Class
