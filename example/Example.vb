' Example host: a drop-down CtrlLock, a date CtrlLock, and a CheckBox that turns editing on and off.
Module Example
    ''' <summary>
    ''' The drop-down box is built first and its items are filled before Text is set, so "Banana"
    ''' can be matched to an existing item.
    ''' </summary>
    Sub Main()
        Dim form As New Form With {.Text = "CtrlLock example", .ClientSize = New System.Drawing.Size(260, 110)}
        Dim fruit As New CtrlLock With {.Location = New System.Drawing.Point(10, 10), .CtrlType = CtrlLock.enumCtrlType.ComboBox}
        fruit.GetComboBox.Items.AddRange(New Object() {"Apple", "Banana", "Cherry"})
        fruit.Text = "Banana"
        Dim day As New CtrlLock With {.Location = New System.Drawing.Point(10, 40), .CtrlType = CtrlLock.enumCtrlType.DateTime}
        Dim editing As New CheckBox With {.Text = "Editing", .Checked = True, .Location = New System.Drawing.Point(10, 70)}
        ' Unchecking the box sets CtrlEnable to False on both controls, which swaps each editor
        ' for its read-only text box.
        AddHandler editing.CheckedChanged, Sub()
                                               fruit.CtrlEnable = editing.Checked
                                               day.CtrlEnable = editing.Checked
                                           End Sub
        form.Controls.AddRange(New Control() {fruit, day, editing})
        Application.Run(form)
    End Sub
End Module
