Imports System.Windows.Forms
Imports Series_2000_Controls

''' <summary>
''' Tests for the custom controls, each built on its own without a running application, using small
''' subclasses to reach protected members.
''' </summary>
Public Class ControlsTests

    ''' <summary>
    ''' A worker for the progress dialog: Start allows cancelling, then reports 40, 80 and 120
    ''' percent. If WaitForCancel is set it waits for a cancel, and if FailAtEnd is set it marks
    ''' itself failed with a message and one hint.
    ''' </summary>
    Private Class CountingWorker
        Inherits Worker
        Public Steps As Integer
        Public FailAtEnd As Boolean
        Public WaitForCancel As Boolean

        Public Sub New()
            MyBase.New("Counting")
        End Sub

        Protected Overrides Sub Start()
            AllowCancel = True
            ' The loop counter is the public field, so the test can read how far the loop got once
            ' the dialog has closed.
            For Steps = 1 To 3
                PercentComplete = Steps * 40
            Next
            ' Polls every 20 ms so the dialog stays open until its Cancel button sets
            ' TaskCancelled.
            While WaitForCancel AndAlso Not TaskCancelled
                Threading.Thread.Sleep(20)
            End While
            ' The failure is recorded only after all the steps, so the dialog still sees the
            ' worker run to its end.
            If FailAtEnd Then SetTaskAsFailed("Failed", New String() {"Try again"})
        End Sub
    End Class

    <Fact>
    Public Sub ProgressRunsTheWorkerToItsEndAndReturnsOk()
        Dim Worker As New CountingWorker()
        Assert.Equal(DialogResult.OK, New frmProgress(Worker).ShowDialog())
        ' 4, not 3, because a Visual Basic For loop leaves its counter one past the upper bound
        ' when it ends.
        Assert.Equal(4, Worker.Steps)

        Dim Failing As New CountingWorker() With {.FailAtEnd = True}
        ' The dialog returns OK for a failed task too, so the failure is read from the worker's
        ' own TaskFailed and ErrorMessage.
        Assert.Equal(DialogResult.OK, New frmProgress(Failing).ShowDialog())
        Assert.True(Failing.TaskFailed)
        Assert.Equal("Failed", Failing.ErrorMessage)
    End Sub

    <Fact>
    Public Sub ProgressCancelButtonCancelsTheTask()
        Dim Worker As New CountingWorker() With {.WaitForCancel = True}
        Dim Dialog As New frmProgress(Worker)
        ' A Forms timer ticks on the message loop that ShowDialog runs on this thread, so the
        ' click lands while the dialog is modal; 200 ms gives the worker time to reach its wait
        ' loop.
        Dim Clicker As New Timer() With {.Interval = 200}
        AddHandler Clicker.Tick, Sub()
                                     ' Stopped first so that a later tick cannot click a second
                                     ' time.
                                     Clicker.Stop()
                                     CType(Dialog.Controls("btnCancel"), Button).PerformClick()
                                 End Sub
        Clicker.Start()
        Assert.Equal(DialogResult.OK, Dialog.ShowDialog())
        Assert.True(Worker.TaskCancelled)
    End Sub

    Private Class KeyedNumberBox
        Inherits NumberBox
        ''' <summary>
        ''' Raises the protected OnKeyPress directly; Handled coming back True means the box
        ''' swallowed the key.
        ''' </summary>
        Public Function Press(ByVal Key As Char) As Boolean
            Dim e As New KeyPressEventArgs(Key)
            OnKeyPress(e)
            Return e.Handled
        End Function
    End Class

    <Fact>
    Public Sub NumberBoxTakesDigitsOnly()
        Dim Box As New KeyedNumberBox()
        Assert.True(Box.Press("a"c))
        Assert.False(Box.Press("7"c))
        ' Backspace (character 8) must pass through, so digits already typed can still be deleted.
        Assert.False(Box.Press(ChrW(8)))
    End Sub

    <Fact>
    Public Sub NumericUpDownPadsAndShowsTheHandlersText()
        Dim Number As New Series_2000_Controls.NumericUpDown() With {.Maximum = 9999}
        Number.ValueLength = 4
        Number.Value = 42
        Assert.Equal("0042", Number.Text)

        ' The handler gets the text ByRef, and the control shows whatever the handler leaves in
        ' it, even the empty string.
        AddHandler Number.UpdatingText, Sub(ByRef Text As String) Text = ""
        Number.Value = 43
        Assert.Equal("", Number.Text)
    End Sub

    Private Class Row
        Public Property Pin As Integer
    End Class

    Private Class ReadableNumberBox
        Inherits DataGridColumn_NumberBox
        Public Sub New()
            ' 4 is the width the column pads to, so the value 7 comes back as "0007".
            MyBase.New(4)
        End Sub
        Public Function Shown(ByVal Manager As CurrencyManager, ByVal RowNum As Integer) As Object
            Return GetColumnValueAtRow(Manager, RowNum)
        End Function
    End Class

    <Fact>
    Public Sub NumberBoxColumnPadsTheValue()
        Dim Rows As New List(Of Row) From {New Row() With {.Pin = 7}}
        ' The grid sits on no form, so it gets a BindingContext of its own; without one it would
        ' have no CurrencyManager to read rows from.
        Dim Grid As New Series_2000_Controls.DataGrid() With {.BindingContext = New BindingContext()}
        Grid.DataSource = Rows
        Dim Column As New ReadableNumberBox() With {.MappingName = "Pin"}
        ' For a list source the grid matches a table style by the list's type name, so the style
        ' and its padded column apply only with this MappingName.
        Dim Style As New Series_2000_Controls.DataGridTableStyle() With {.MappingName = Rows.GetType().Name}
        Style.GridColumnStyles.Add(Column)
        Grid.TableStyles.Add(Style)
        Assert.Equal("0007", Column.Shown(Grid.CurrencyManager, 0))
    End Sub

    <Fact>
    Public Sub RadioPerformClickChecksBeforeTheFormIsShown()
        Dim Form As New Form()
        Dim Low As New Series_2000_Controls.RadioButton() With {.Checked = True}
        Dim High As New Series_2000_Controls.RadioButton()
        Form.Controls.AddRange(New Control() {Low, High})
        Dim Changed As New List(Of Object)
        AddHandler High.CheckedChanged, Sub(sender, e) Changed.Add(sender)
        ' The form is never shown, yet the click must check High, uncheck Low and raise
        ' CheckedChanged on High exactly once.
        High.PerformClick()
        Assert.True(High.Checked)
        Assert.False(Low.Checked)
        Assert.Equal(New Object() {High}, Changed.ToArray())
    End Sub

End Class
