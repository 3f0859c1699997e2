''' <summary>
''' Drives Form1 as its Sub Main does, on the driver stand-in from stubs/: shows the form, clicks its
''' buttons and pumps messages until the run ends. The samples land in test.dat.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    Private Const Closed = "ID_SEL OPEN_CLOSE_Btn"
    Private Const Opened = "Timer_Set_Btn Input_Set_Btn Sampling_Start_Btn OPEN_CLOSE_Btn"
    Private Const Sampling = "Sampling_Stop_Btn Soft_Trigger_Btn"

    ''' <summary>
    ''' Not ReadOnly, because ClosingTheWindowWhileSamplingClosesTheUnit replaces the form and
    ''' Dispose must close whichever one is current.
    ''' </summary>
    Private Form As New Form1
    ''' <summary>
    ''' A Windows Forms timer ticks through the message loop, and MsgBox runs its own modal loop, so
    ''' the tick still fires while a box waits for input.
    ''' </summary>
    Private ReadOnly MessageCloser As New Timer With {.Interval = 50}
    Private Message As String 'Text of the last message box

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with a freshly shown form
    ''' and its own timer.
    ''' </summary>
    Public Sub New()
        AddHandler MessageCloser.Tick, AddressOf CloseMessageBox
        MessageCloser.Start()
        Form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Close()
        MessageCloser.Dispose()
        ' Clears the signal path so a signal written by one test does not carry into the next.
        Environment.SetEnvironmentVariable("TUSBSACC_SIGNAL", Nothing)
    End Sub

    ' MsgBox is modal: reads the message box that stands open and closes it.
    Private Sub CloseMessageBox(ByVal sender As Object, ByVal e As EventArgs)
        For Each box As Form In Application.OpenForms
            If Not TypeOf box Is Form1 Then
                ' The box's text is read through reflection from a private field named
                ' msgbox_text; a box type without that field makes GetField return Nothing and
                ' GetValue throw.
                Message = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
                box.Close()
                ' Only one box is handled per tick, and leaving the loop right after Close avoids
                ' enumerating OpenForms after it has changed.
                Exit For
            End If
        Next
    End Sub

    ' Clicks the button and gives the text of the message box it showed, or Nothing.
    Private Function Click(ByVal button As Button) As String
        ' Reset first so a message left by an earlier click is not reported for this one.
        Message = Nothing
        button.PerformClick()
        Return Message
    End Function

    ''' <summary>
    ''' Polls with DoEvents so the form's pending messages and timers get processed; the assertion
    ''' fails the test once 10 seconds pass without done() turning true.
    ''' </summary>
    Private Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim limit = Now.AddSeconds(10)
        Do Until done()
            Assert.True(Now < limit, "Timed out")
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ' Starts sampling and waits for the run's end.
    Private Sub Run()
        Assert.Null(Click(Form.Sampling_Start_Btn))
        ' The run counts as ended once the Start button is enabled again.
        WaitFor(Function() Form.Sampling_Start_Btn.Enabled)
    End Sub

    ' The names of the enabled buttons and ID list.
    Private Function Enabled() As String
        ' The order of this array fixes the order of names in the result, which must match the
        ' Closed, Opened and Sampling constants word for word.
        Dim controls As Control() = {Form.Timer_Set_Btn, Form.Input_Set_Btn, Form.Sampling_Start_Btn, Form.Sampling_Stop_Btn, Form.Soft_Trigger_Btn, Form.ID_SEL, Form.OPEN_CLOSE_Btn}
        Return String.Join(" ", From c In controls Where c.Enabled Select c.Name)
    End Function

    Private Sub Signal(ByVal samples As Integer())
        ' Writes one integer per line to a temporary file and puts that file's path in
        ' TUSBSACC_SIGNAL.
        Dim path = IO.Path.GetTempFileName()
        IO.File.WriteAllLines(path, samples.Select(Function(s) s.ToString()))
        Environment.SetEnvironmentVariable("TUSBSACC_SIGNAL", path)
    End Sub

    Private Function Recorded() As Integer()
        ' test.dat is resolved against the current directory, and each line must parse with CInt.
        Return IO.File.ReadAllLines("test.dat").Select(Function(line) CInt(line)).ToArray()
    End Function

    <Fact> Public Sub StartShowsTheDefaults()
        Assert.Equal("480", Form.Clock_M.Text)
        Assert.Equal("0", Form.Clock_N.Text)
        Assert.Equal("0.1Hz", Form.HPF.Text)
        Assert.Equal("*1", Form.GAIN.Text)
        Assert.Equal("Soft", Form.TriggerSel.Text)
        Assert.Equal("0", Form.TriggerLevel.Text)
        Assert.Equal("0", Form.PreTriggerLen.Text)
        Assert.Equal("1000", Form.BufferLen.Text)
        Assert.Equal("0", Form.ID_SEL.Text)
        Assert.Equal("OPEN", Form.OPEN_CLOSE_Btn.Text)
        Assert.Equal(Closed, Enabled())
    End Sub

    <Fact> Public Sub OpenAndCloseByID()
        Assert.Null(Click(Form.OPEN_CLOSE_Btn))
        Assert.Equal("CLOSE", Form.OPEN_CLOSE_Btn.Text)
        Assert.Equal(Opened, Enabled())
        Click(Form.OPEN_CLOSE_Btn)
        Assert.Equal("OPEN", Form.OPEN_CLOSE_Btn.Text)
        Assert.Equal(Closed, Enabled())
        ' Index 1 picks an ID for which no device answers, so opening shows a message and the
        ' button stays on OPEN.
        Form.ID_SEL.SelectedIndex = 1
        Assert.Equal("The device is not found.", Click(Form.OPEN_CLOSE_Btn))
        Assert.Equal("OPEN", Form.OPEN_CLOSE_Btn.Text)
    End Sub

    <Fact> Public Sub TimerSetChecksM()
        Click(Form.OPEN_CLOSE_Btn)
        Assert.Null(Click(Form.Timer_Set_Btn))
        Assert.Equal("<Timer_Set> Complete.", Form.StatusMessage.Text)
        ' "9999999999" is beyond the Integer range, so it is refused with the same message as
        ' non-numeric text, while "0" parses but is rejected as invalid.
        For Each bad In {"abc", "9999999999"}
            Form.Clock_M.Text = bad
            Assert.Equal("Please input an integer into 'M'.", Click(Form.Timer_Set_Btn))
        Next
        Form.Clock_M.Text = "0"
        Assert.Equal("These arguments are invalid.", Click(Form.Timer_Set_Btn))
    End Sub

    <Fact> Public Sub InputSetGainMultipliesTheSamples()
        Signal({7})
        Click(Form.OPEN_CLOSE_Btn)
        Form.GAIN.SelectedIndex = 1 '*10
        Assert.Null(Click(Form.Input_Set_Btn))
        Form.TriggerSel.SelectedIndex = 1 'Upper, level 0
        Form.BufferLen.Text = "5"
        Run()
        ' The constant sample 7 times gain 10 gives 70 in each of the 5 buffer slots.
        Assert.Equal({70, 70, 70, 70, 70}, Recorded())
    End Sub

    <Fact> Public Sub SoftTriggerRecordsBufferLenSamplesInOrder()
        Signal(Enumerable.Range(0, 100).ToArray())
        Click(Form.OPEN_CLOSE_Btn)
        Form.BufferLen.Text = "300"
        Assert.Null(Click(Form.Sampling_Start_Btn))
        Assert.Equal(Sampling, Enabled())
        Assert.Null(Click(Form.Soft_Trigger_Btn))
        WaitFor(Function() Form.Sampling_Start_Btn.Enabled)
        Dim data = Recorded()
        Assert.Equal(300, data.Length)
        For i = 1 To data.Length - 1
            ' The signal counts 0 to 99 and then repeats, so after 99 the next value must be 0,
            ' for example (99 + 1) Mod 100 = 0.
            Assert.Equal((data(i - 1) + 1) Mod 100, data(i))
        Next
        Assert.Equal(Opened, Enabled())
    End Sub

    <Fact> Public Sub LevelTriggerRecordsFromPreTriggerOn()
        Signal(Enumerable.Range(0, 200).ToArray())
        Click(Form.OPEN_CLOSE_Btn)
        Form.TriggerSel.SelectedIndex = 1 'Upper
        Form.TriggerLevel.Text = "149"
        Form.PreTriggerLen.Text = "10"
        Form.BufferLen.Text = "30"
        Run()
        ' Recording starts 10 samples before the trigger point. With level 149, the first value
        ' recorded is 140, and the 30 values run from 140 to 169.
        Assert.Equal(Enumerable.Range(140, 30), Recorded())
    End Sub

    <Fact> Public Sub StopByHandWhileWaitingOrSampling()
        Signal(Enumerable.Range(0, 100).ToArray())
        Click(Form.OPEN_CLOSE_Btn)
        ' The buffer is long enough that the run never ends by itself before the stop. The first
        ' pass stops while waiting for the trigger, and the second stops after it.
        Form.BufferLen.Text = "100000"
        For Each triggered In {False, True}
            Assert.Null(Click(Form.Sampling_Start_Btn))
            Dim shown = 0 'The count of samples shown before the stop
            If triggered Then
                Click(Form.Soft_Trigger_Btn)
                WaitFor(Function() IsNumeric(Form.StatusMessage.Text))
                shown = CInt(Form.StatusMessage.Text)
            End If
            Click(Form.Sampling_Stop_Btn)
            WaitFor(Function() Form.Sampling_Start_Btn.Enabled)
            Assert.Equal("<Sapling> Stop", Form.StatusMessage.Text)
            Assert.Equal(Opened, Enabled())
            ' The file holds at least the count shown before the stop and fewer than the full
            ' buffer of 100000.
            Assert.InRange(Recorded().Length, shown, 99999)
        Next
    End Sub

    <Fact> Public Sub ClosingTheWindowWhileSamplingClosesTheUnit()
        Click(Form.OPEN_CLOSE_Btn)
        Click(Form.Sampling_Start_Btn)
        Form.Close()
        Form = New Form1
        Form.Show()
        ' Opening again without a message shows that closing the sampling window released the
        ' unit.
        Assert.Null(Click(Form.OPEN_CLOSE_Btn))
        Assert.Equal("CLOSE", Form.OPEN_CLOSE_Btn.Text)
    End Sub

    <Fact> Public Sub SamplingStartChecksItsArguments()
        Click(Form.OPEN_CLOSE_Btn)
        ' Each tuple holds a field, its label in the message, and an out-of-range value. The field
        ' is reset to "5" afterwards, so only the field under test is ever bad.
        For Each field In {(Form.TriggerLevel, "Trigger Level", "40000"), (Form.PreTriggerLen, "Pre Trigger", "9999999999"), (Form.BufferLen, "Buffer Len", "9999999999")}
            For Each bad In {"x", field.Item3}
                field.Item1.Text = bad
                Assert.Equal("Please input an integer into '" & field.Item2 & "'.", Click(Form.Sampling_Start_Btn))
                Assert.Equal(Opened, Enabled())
            Next
            field.Item1.Text = "5"
        Next
        ' With a buffer length of 5, a pre-trigger length of 10 parses but the combination is
        ' refused.
        Form.PreTriggerLen.Text = "10"
        Assert.Equal("These arguments are invalid.", Click(Form.Sampling_Start_Btn))
        Assert.Equal(Opened, Enabled())
    End Sub
End Class
