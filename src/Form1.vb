Public Class Form1

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    <System.STAThread()> Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New Form1)
    End Sub

    Private FileNumber As Int16        'File Number
    Private SamplingStopFlg As Boolean 'SamplingStopFlag
    Private SamplingStatus As Int16    'SamplingStatus
    '   Internal Buffer Length:100,000
    Private tmpSampleDataBuf() As Int16 'Sampling Data Buffer
    Private SampledLen As Integer      'Buffer length

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '***** Parameter Initialization *****
        'Sampling Status
        '   0:waiting for sampling start
        '   1:waiting for trigger
        '   2:during sampling
        SamplingStatus = 0
        'Board select
        ID_SEL.SelectedIndex = 0

        'Timer_Set
        Clock_M.Text = 480
        ' The combo lists use DropDownList, so SelectedIndex stays within their item range once
        ' set here.
        Clock_N.SelectedIndex = 0
        'Input_Set
        HPF.SelectedIndex = 0
        GAIN.SelectedIndex = 0
        'Sampling Start(Trigger Parameters)
        TriggerSel.SelectedIndex = 0
        TriggerLevel.Text = "0"
        PreTriggerLen.Text = "0"
        BufferLen.Text = "1000"
        '***** Contorl Button Setting *****
        EnableDisableCont(0)
        'Memory allocate
        ReDim tmpSampleDataBuf(100000)
    End Sub

    Private Sub Form1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        'If device is not closed, closes the device.
        If OPEN_CLOSE_Btn.Text = "CLOSE" Then
            'If the device is under sampling, Forces to stop the sampling.
            If Sampling_Stop_Btn.Enabled = True Then
                SamplingStop()
            End If
            'Close the device
            OPEN_CLOSE_Btn_Click(OPEN_CLOSE_Btn, New System.EventArgs())
        End If
    End Sub

    Private Sub Timer_Set_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Set_Btn.Click
        Dim clk_n As Byte    '<clk_n>
        Dim clk_m As Integer '<clk_m>
        Dim RtnCode As Int16 'Return value

        'Parameter Setting
        clk_n = Clock_N.SelectedIndex
        ' Same check as for the trigger fields: "480.6" passes and becomes 481.
        If IsNumericIn(Clock_M.Text, Integer.MinValue, Integer.MaxValue) Then
            clk_m = CInt(Clock_M.Text)
        Else
            MsgBox("Please input an integer into 'M'.")
            Exit Sub
        End If

        'Calls DLL function(Tusbs01acc_Timer_Set)
        RtnCode = Tusbs01acc_Timer_Set(ID_SEL.SelectedIndex, clk_n, clk_m)
        If RtnCode = 0 Then 'Complete
            StatusMessage.Text = "<Timer_Set> Complete."
        Else 'Error
            Call AccErrorMessage(RtnCode)
        End If

    End Sub

    Private Sub Input_Set_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Input_Set_Btn.Click
        Dim RtnCode As Int16

        'Calls DLL function(Tusbs01acc_Input_Set)
        RtnCode = Tusbs01acc_Input_Set(CShort(ID_SEL.SelectedIndex), CByte(HPF.SelectedIndex), CByte(GAIN.SelectedIndex))
        If RtnCode = 0 Then
            StatusMessage.Text = "<Input_Set> Complete."
        Else
            Call AccErrorMessage(RtnCode)
        End If
    End Sub

    Private Sub Sampling_Start_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sampling_Start_Btn.Click
        Dim Trigger_Level As Int16 'Triggerlevel
        Dim PreTrigger_Len As Int32 'PreTrigger Length
        Dim RtnCode As Int16       'Return value
        Dim buffer_len As Int32    'Buffer Length

        ' IsNumeric also accepts decimals. For example, "1.5" is rounded by CShort/CInt to 2. Text
        ' that rounds outside the field's type is refused like text that is not a number.
        If IsNumericIn(TriggerLevel.Text, Short.MinValue, Short.MaxValue) Then
            Trigger_Level = CShort(TriggerLevel.Text)
        Else
            MsgBox("Please input an integer into 'Trigger Level'.")
            Exit Sub
        End If
        If IsNumericIn(PreTriggerLen.Text, Integer.MinValue, Integer.MaxValue) Then
            PreTrigger_Len = CInt(PreTriggerLen.Text)
        Else
            MsgBox("Please input an integer into 'Pre Trigger'.")
            Exit Sub
        End If
        If IsNumericIn(BufferLen.Text, Integer.MinValue, Integer.MaxValue) Then
            buffer_len = CInt(BufferLen.Text)
        Else
            MsgBox("Please input an integer into 'Buffer Len'.")
            Exit Sub
        End If

        'Calls DLL function(Tusbs01acc_Sampling_Start)
        RtnCode = Tusbs01acc_Sampling_Start(ID_SEL.SelectedIndex, CByte(TriggerSel.SelectedIndex), Trigger_Level, PreTrigger_Len, buffer_len)
        If RtnCode = 0 Then
            StatusMessage.Text = "Waiting for trigger."
            'File open
            FileNumber = FreeFile()
            ' OpenMode.Output truncates test.dat on every start. The file is opened only after
            ' Sampling_Start returns 0, so a failed start leaves no file open.
            FileOpen(FileNumber, "test.dat", OpenMode.Output)
            'Sampling Start Contorl
            EnableDisableCont(2)

            SamplingStopFlg = False
            'Sampling status: 1   Waiting for trigger
            SamplingStatus = 1

            ' Polling period is 100 ms. Each tick reads at most 100000 samples.
            Timer1.Interval = 100
            SampledLen = 0 'Clear sampled length
            Timer1.Enabled = True
        Else
            Call AccErrorMessage(RtnCode)
        End If


    End Sub

    ' True when CShort or CInt takes the text: it is numeric and, rounded as they round it, lies
    ' from min to max.
    Private Function IsNumericIn(ByVal text As String, ByVal min As Double, ByVal max As Double) As Boolean
        Return IsNumeric(text) AndAlso Math.Round(CDbl(text)) >= min AndAlso Math.Round(CDbl(text)) <= max
    End Function

    Private Sub Sampling_Stop_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sampling_Stop_Btn.Click
        'SamplingStopFlag
        SamplingStopFlg = True
    End Sub

    Private Sub Soft_Trigger_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Soft_Trigger_Btn.Click
        Dim RtnCode As Int16 'RtnCode

        'Calls DLL function(Tusbs01acc_Sampling_Trigger)
        RtnCode = Tusbs01acc_Sampling_Trigger(CShort(ID_SEL.SelectedIndex))
        ' Success needs no message. The trigger shows up as Sampling_Stat 2 on the next poll.
        If RtnCode = 0 Then

        Else
            Call AccErrorMessage(RtnCode)
        End If
    End Sub

    Private Sub OPEN_CLOSE_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPEN_CLOSE_Btn.Click
        Dim RtnCode As Int16

        ' The button caption is the only open/closed flag. Form1_Closed compares against the exact
        ' text "CLOSE".
        If OPEN_CLOSE_Btn.Text = "OPEN" Then
            'Calls DLL function(Tusbs01acc_Device_Open)
            RtnCode = Tusbs01acc_Device_Open(CShort(ID_SEL.SelectedIndex))
            If RtnCode = 0 Then
                'Open complete
                'Acc Control Setting
                EnableDisableCont(1)
                OPEN_CLOSE_Btn.Text = "CLOSE"
            Else
                'Error
                Call AccErrorMessage(RtnCode)
            End If
        Else
            'Calls DLL function(Tusbs01acc_Device_Close)
            Call Tusbs01acc_Device_Close(CShort(ID_SEL.SelectedIndex))
            'Acc Control Setting
            EnableDisableCont(0)
            OPEN_CLOSE_Btn.Text = "OPEN"
        End If
    End Sub

    Private Sub SamplingStop()
        Dim RtnBufferlen As Int32 'Data Length
        Dim RtnCode As Int16      'RtnCode
        Dim i As Int32            'Count for writing a file

        'Calls DLL function(Tusbs01acc_Sampling_Stop)
        RtnCode = Tusbs01acc_Sampling_Stop(CShort(ID_SEL.SelectedIndex))
        If RtnCode <> 0 Then 'Error
            Call AccErrorMessage(RtnCode)
        Else 'SamplingStop
            StatusMessage.Text = "<Sapling> Stop"
        End If

        ' Drains what is left in device memory after the stop. It ends on the first empty read or
        ' the first error, so an error never loops forever.
        Do
            '*****  SampleDataRead  *****
            'Memory_Read
            RtnBufferlen = 100000
            ' RtnBufferlen goes in as the room in the buffer and comes back as the count actually
            ' read. It must be reset to 100000 before every call, because the loop below and the
            ' Until test both use the returned count.
            RtnCode = Tusbs01acc_Memory_Read(CShort(ID_SEL.SelectedIndex), tmpSampleDataBuf(0), RtnBufferlen)
            If RtnCode <> 0 Then
                ' Error
                Call AccErrorMessage(RtnCode)
            Else
                'Write a file
                For i = 0 To RtnBufferlen - 1
                    WriteLine(FileNumber, tmpSampleDataBuf(i))
                Next i
            End If
        Loop Until RtnBufferlen = 0 Or RtnCode <> 0

        'Close a file
        FileClose(FileNumber)
        'Acc Control Setting
        EnableDisableCont(1)
    End Sub

    ''' <summary>
    ''' Poll loop. SamplingStatus 0 stops the timer, 1 waits for trigger, 2 streams memory to the
    ''' file.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim i As Int32                   'Count for writing a file
        Dim Sampling_Len As Integer
        Dim Sampling_Stat As Byte        '<Status_Read>:Sampling_Stat
        Dim Overflow_Stat As Byte        '<Status_Read>:ovf
        Dim RtnVal As Int16              'Return value

        'Select the process by the status of sampling
        Select Case SamplingStatus
            '***** Process CaseZero *****
            '---Stop Timer---
            'waiting for sampling start
            Case 0
                Timer1.Enabled = False
                '***** Process CaseOne *****
                'waiting for trigger
            Case 1
                'SamplingStopFlag
                If SamplingStopFlg = True Then
                    Timer1.Enabled = False
                    Call SamplingStop()
                    Exit Sub
                End If

                'Calls DLL function(Tusbs01acc_Status_Read)
                RtnVal = Tusbs01acc_Status_Read(CShort(ID_SEL.SelectedIndex), Sampling_Stat, Overflow_Stat, Sampling_Len)

                If RtnVal <> 0 Then 'Error
                    Timer1.Enabled = False
                    Call AccErrorMessage(RtnVal)
                    'Stop sampling
                    Call SamplingStop()
                    SamplingStatus = 0
                    Exit Sub
                Else
                    Select Case Sampling_Stat
                        Case 0 'End of sampling
                            Timer1.Enabled = False
                            'Stop sampling
                            Call SamplingStop()
                            SamplingStatus = 0
                            Exit Sub
                        ' Only the state changes on this tick. The first data read happens on the
                        ' next tick under Case 2. Any other Sampling_Stat value keeps waiting.
                        Case 2 'Waiting for trigger signal(Sampling)
                            StatusMessage.Text = "<Sapling>"
                            'during sampling
                            SamplingStatus = 2
                    End Select
                End If
                '****** Process CaseTwo *****
                'during sampling
            Case 2
                'SamplingStopFlag
                If SamplingStopFlg = True Then
                    Timer1.Enabled = False
                    Call SamplingStop()
                    Exit Sub
                End If

                'Calls DLL function(Tusbs01acc_Status_Read)
                RtnVal = Tusbs01acc_Status_Read(CShort(ID_SEL.SelectedIndex), Sampling_Stat, Overflow_Stat, Sampling_Len)

                If RtnVal <> 0 Then 'Error
                    Timer1.Enabled = False
                    Call AccErrorMessage(RtnVal)
                    'Stop sampling
                    Call SamplingStop()
                    SamplingStatus = 0
                    Exit Sub
                Else
                    Select Case Sampling_Stat
                        Case 0 'End of sampling
                            ' The timer is disabled before SamplingStop, so no further tick can
                            ' read memory or write to the file while it drains and closes the
                            ' file.
                            Timer1.Enabled = False
                            'Stop sampling
                            Call SamplingStop()
                            'waiting for sampling start
                            SamplingStatus = 0
                        Case 2 'Waiting for trigger signal(Sampling)
                            '*****  SampleDataRead  *****
                            'Memory_Read
                            Sampling_Len = 100000
                            RtnVal = Tusbs01acc_Memory_Read(CShort(ID_SEL.SelectedIndex), tmpSampleDataBuf(0), Sampling_Len)
                            If RtnVal <> 0 Then 'Error
                                Timer1.Enabled = False
                                Call AccErrorMessage(RtnVal)
                                'Stop sampling
                                Call SamplingStop()
                                SamplingStatus = 0
                                Exit Sub
                            End If
                            'Write a file
                            For i = 0 To Sampling_Len - 1
                                WriteLine(FileNumber, tmpSampleDataBuf(i))
                            Next i

                            'Add the sampling length
                            SampledLen = SampledLen + Sampling_Len

                            ' Str puts a leading space before a non-negative number.
                            StatusMessage.Text = Str(SampledLen)
                    End Select
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Central control state. 0 = closed, 1 = opened, 2 = sampling.
    ''' </summary>
    Private Sub EnableDisableCont(ByVal state)
        'state
        ' 0: Device closed
        ' 1: Device opened
        ' 2: Sampling start

        Select Case state
            Case 0
                Timer_Set_Btn.Enabled = False
                Input_Set_Btn.Enabled = False
                Sampling_Start_Btn.Enabled = False
                Sampling_Stop_Btn.Enabled = False
                Soft_Trigger_Btn.Enabled = False
                ID_SEL.Enabled = True
                OPEN_CLOSE_Btn.Enabled = True
            Case 1
                Timer_Set_Btn.Enabled = True
                Input_Set_Btn.Enabled = True
                Sampling_Start_Btn.Enabled = True
                Sampling_Stop_Btn.Enabled = False
                Soft_Trigger_Btn.Enabled = False
                ID_SEL.Enabled = False
                OPEN_CLOSE_Btn.Enabled = True
            ' ID_SEL and OPEN/CLOSE are locked while sampling. Every DLL call takes
            ' ID_SEL.SelectedIndex, so the ID must not change between start, status, read and
            ' stop.
            Case 2
                Timer_Set_Btn.Enabled = False
                Input_Set_Btn.Enabled = False
                Sampling_Start_Btn.Enabled = False
                Sampling_Stop_Btn.Enabled = True
                Soft_Trigger_Btn.Enabled = True
                ID_SEL.Enabled = False
                OPEN_CLOSE_Btn.Enabled = False
        End Select
    End Sub

    Private Sub AccErrorMessage(ByVal ErrCode As Int16)
        Dim Msg As String 'An error message

        ' Codes are those returned by the Tusbs01acc_ calls. 0 is never passed here because every
        ' caller checks for 0 first.
        Select Case ErrCode
            Case 0 'Complete
                Msg = "Completed."
            Case 1 'BoardNumber fault
                Msg = "ID number is invalid."
            Case 2 'Tusbsacc.dll error
                Msg = "The driver is not installed."
            Case 3 'Tusbsacc.dll error
                Msg = "The device is already opening."
            Case 4 'Tusbsacc.dll error
                Msg = "There are too many connection devices."
            Case 5 'device open error
                Msg = "Cannot open."
            Case 6 'Board_Num fault
                Msg = "The device is not found."
            Case 7 'Board_Num fault
                Msg = "The device is not opened."
            Case 8 'parameter fault
                Msg = "These arguments are invalid."
            Case 9 'USB communication ERROR
                Msg = "The USB communication error occurred."
            Case 10 'Memory allocate error
                Msg = "Memories are insufficient."
            Case 11 'Sampling_Statas busy
                Msg = "The device is under sampling operation."
            Case 12 'No Data
                Msg = "There is no data."
            Case 99 'Unknown error
                Msg = "It is an unknown error."
        End Select

        MsgBox(Msg)

    End Sub

End Class
