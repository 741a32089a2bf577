' Runs a serial-port control panel for a function generator. The mode buttons set bit-valued flags
' and the waveform, then call Execute. Execute turns the frequency text into a whole number, a
' decimal count and a unit exponent, checks the range for the current waveform and writes one
' 10-byte frame. EnterButton builds the same frame, but it carries the duty value once the duty
' scroll bar has moved. In counter mode a one-second timer builds 7-byte replies that start with
' &H8B, checks their checksum and shows a frequency or a period. The controls stay disabled until
' the menu opens the port.
Imports System.IO.Ports


Public Class FG103Form
    ''' <summary>
    ''' Only Load sets this, to 1. The frequency that is sent is always re-parsed from
    ''' FrequencyValue.Text.
    ''' </summary>
    Dim Freq As ULong
    Dim Format As Byte
    ''' <summary>
    ''' Duty value copied from the scroll bar. EnterButton sends it in place of the frequency when
    ''' DutyF is set.
    ''' </summary>
    Dim DutyValue As Byte
    ''' <summary>
    ''' Power of ten for the entered frequency: 0 for Hz, 3 for KHz, 6 for MHz. It is sent as byte 6
    ''' and multiplies the parsed value.
    ''' </summary>
    Dim Unit As Byte
    Dim TransFlag As Boolean
    ''' <summary>
    ''' Each mode flag is either zero or its own bit (AM 1, EX-AM 2, FM 4, Sweep 8, Log 16, Counter
    ''' 32, Period 64, Duty 128). Their plain sum is therefore the same as a bitwise OR and never
    ''' exceeds 255 in byte 7.
    ''' </summary>
    Dim AMF As Byte
    Dim EXAMF As Byte
    Dim FMF As Byte
    Dim SweepF As Byte
    Dim LogLinF As Byte
    Dim CounterF As Byte
    Dim PeriodF As Byte
    ''' <summary>
    ''' Either 0 or 1. It is added to WaveFormat in byte 8, and no waveform value uses bit 0.
    ''' </summary>
    Dim DBF As Byte
    Dim DutyF As Byte
    ''' <summary>
    ''' One of &amp;H4 Triangle, &amp;H8 Square, &amp;H10 Sinusoid, &amp;H20 Pulse or &amp;H40
    ''' Anti-Pulse.
    ''' </summary>
    Dim WaveFormat As Byte
    Dim FCPH As Byte
    Dim FCPL As Byte
    ''' <summary>
    ''' Outgoing frame. Indices 0 to 9 are written and sent; index 10 is never used.
    ''' </summary>
    Dim SendData(10) As Byte
    Dim ReadData(10) As Byte
    ''' <summary>
    ''' Next free slot in ReadData. A value of 0 means the reply is still waiting for its start
    ''' byte.
    ''' </summary>
    Dim ReadIndex As Byte
    Dim ReceieveDone As Boolean
    Dim DelayLoop As UInt32
    ''' <summary>
    ''' Toggles AM. Turning it on forces a sine wave. Either way it clears FM, sweep and counter,
    ''' brings back the frequency display and resends.
    ''' </summary>
    Private Sub AMButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AMButton.Click
        ' While EX-AM is on, AMF is also 1. Pressing AM then turns both off instead of switching
        ' to plain AM.
        If AMF = &H1 Then
            FunctionLabel.Text = ""
            AMF = &H0
            EXAMF = &H0
        Else
            FunctionLabel.Text = "AM"
            AMF = &H1
            EXAMF = &H0
            WaveFormat = &H10
            WaveLabel.Text = "Sinusoid"
        End If
        SweepF = &H0
        FMF = &H0
        CounterF = &H0
        DutyHScrollBar.Enabled = False
        CounterLabel.Visible = False
        CountUnitLabel.Visible = False
        GetTimeLabel.Visible = False
        Timer1.Enabled = False
        FrequencyValue.Visible = True
        FreqUnitLabel.Visible = True
        WaveLabel.Visible = True
        Execute()
    End Sub

    ''' <summary>
    ''' EX-AM also sets AMF, so byte 7 carries 1 + 2 = 3 for this mode.
    ''' </summary>
    Private Sub EXAMButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EXAMButton.Click
        If EXAMF = &H2 Then
            FunctionLabel.Text = ""
            EXAMF = &H0
            AMF = &H0
        Else
            FunctionLabel.Text = "EX-AM"
            EXAMF = &H2
            AMF = &H1
            WaveFormat = &H10
            WaveLabel.Text = "Sinusoid"
        End If
        FMF = &H0
        SweepF = &H0
        CounterF = &H0
        DutyHScrollBar.Enabled = False
        CounterLabel.Visible = False
        CountUnitLabel.Visible = False
        GetTimeLabel.Visible = False
        Timer1.Enabled = False
        FrequencyValue.Visible = True
        FreqUnitLabel.Visible = True
        WaveLabel.Visible = True
        Execute()
    End Sub

    ''' <summary>
    ''' Toggles FM with the same clearing and sine forcing as AM, and clears both AM flags.
    ''' </summary>
    Private Sub FMButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FMButton.Click
        If FMF = &H4 Then
            FunctionLabel.Text = ""
            FMF = &H0
        Else

            FunctionLabel.Text = "FM"
            FMF = &H4
            WaveFormat = &H10
            WaveLabel.Text = "Sinusoid"
        End If
        AMF = &H0
        EXAMF = &H0
        SweepF = &H0
        CounterF = &H0
        DutyHScrollBar.Enabled = False
        CounterLabel.Visible = False
        CountUnitLabel.Visible = False
        GetTimeLabel.Visible = False
        Timer1.Enabled = False
        FrequencyValue.Visible = True
        FreqUnitLabel.Visible = True
        WaveLabel.Visible = True
        Execute()
    End Sub

    ''' <summary>
    ''' Toggles sweep. The label shows the Log or Lin choice kept in LogLinF. Unlike the modulation
    ''' buttons, it leaves the waveform and the duty bar alone.
    ''' </summary>
    Private Sub SweepButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SweepButton.Click
        If SweepF = &H8 Then
            FunctionLabel.Text = ""
            SweepF = &H0
        Else
            If LogLinF = &H10 Then
                FunctionLabel.Text = "Sweep  Log"
            Else
                FunctionLabel.Text = "Sweep  Lin"
            End If
            SweepF = &H8
        End If
        AMF = &H0
        EXAMF = &H0
        FMF = &H0
        CounterF = &H0
        CounterLabel.Visible = False
        CountUnitLabel.Visible = False
        GetTimeLabel.Visible = False
        Timer1.Enabled = False
        FrequencyValue.Visible = True
        FreqUnitLabel.Visible = True
        WaveLabel.Visible = True
        Execute()
    End Sub

    ''' <summary>
    ''' Acts only while sweep is on. No other handler clears LogLinF, so its bit is summed into byte
    ''' 7 in every later frame.
    ''' </summary>
    Private Sub LoglinButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoglinButton.Click
        If SweepF = &H8 Then
            If LogLinF = &H10 Then
                FunctionLabel.Text = "Sweep  Lin"
                LogLinF = &H0
            Else
                FunctionLabel.Text = "Sweep  Log"
                LogLinF = &H10
            End If
            Execute()
        End If

    End Sub

    ''' <summary>
    ''' Entering counter mode swaps the frequency display for the counter display and starts the
    ''' one-second polling timer. Leaving it rebuilds the frequency unit text from Unit.
    ''' </summary>
    Private Sub CounterButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CounterButton.Click
        If CounterF = &H20 Then
            FunctionLabel.Text = ""
            CounterF = &H0
            PeriodF = &H0
            CounterLabel.Visible = False
            CountUnitLabel.Visible = False
            GetTimeLabel.Visible = False
            Timer1.Enabled = False
            FrequencyValue.Visible = True
            FreqUnitLabel.Visible = True
            WaveLabel.Visible = True
            If Unit = &H0 Then
                FreqUnitLabel.Text = "Hz"
            End If
            If Unit = &H3 Then
                FreqUnitLabel.Text = "KHz"
            End If
            If Unit = &H6 Then
                FreqUnitLabel.Text = "MHz"
            End If
        Else
            FunctionLabel.Text = "Counter"
            CounterLabel.Text = "0"
            CounterLabel.Visible = True
            CountUnitLabel.Visible = True
            GetTimeLabel.Visible = True
            FrequencyValue.Visible = False
            FreqUnitLabel.Visible = False
            WaveLabel.Visible = False
            CounterF = &H20
            AMF = &H0
            EXAMF = &H0
            FMF = &H0
            SweepF = &H0
            Timer1.Interval = 1000
            Timer1.Enabled = True
            ' Drops stale bytes so reply assembly in Timer1_Tick starts at a start byte.
            RS232.DiscardInBuffer()
        End If
        Execute()
    End Sub

    ''' <summary>
    ''' Acts only in counter mode. It toggles period measurement and clears the reading until the
    ''' next reply arrives.
    ''' </summary>
    Private Sub PeriodButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PeriodButton.Click
        If CounterF = &H20 Then
            If PeriodF = &H40 Then
                PeriodF = &H0
                CounterLabel.Text = "0"
                CountUnitLabel.Text = "KHz"
            Else
                PeriodF = &H40
                CounterLabel.Text = "0"
                CountUnitLabel.Text = "uS"
            End If
            Execute()
        End If

    End Sub

    ''' <summary>
    ''' Toggles the dB bit. It also leaves counter mode, because the frequency display is shown
    ''' again.
    ''' </summary>
    Private Sub DBButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DBButton.Click
        If DBF <> 0 Then
            DBLabel.Visible = False
            DBF = 0
        Else
            DBLabel.Visible = True
            DBF = 1
        End If
        If CounterF = &H20 Then
            FunctionLabel.Text = ""
            CounterF = &H0
            CounterLabel.Visible = False
            CountUnitLabel.Visible = False
            Timer1.Enabled = False
            GetTimeLabel.Visible = False
        End If
        FrequencyValue.Visible = True
        FreqUnitLabel.Visible = True
        WaveLabel.Visible = True
        Execute()
    End Sub

    ''' <summary>
    ''' Cycles through the waveforms: Sinusoid, Triangle, Square, Pulse, Anti-Pulse and back to
    ''' Sinusoid. Only Square enables the duty bar.
    ''' </summary>
    Private Sub WaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WaveButton.Click
        Select Case WaveFormat
            Case &H4
                WaveFormat = &H8
                WaveLabel.Text = "Square"
                DutyHScrollBar.Enabled = True
            Case &H8
                WaveFormat = &H20
                WaveLabel.Text = "Pulse"
                DutyHScrollBar.Enabled = False
            Case &H10
                WaveFormat = &H4
                WaveLabel.Text = "Triangle"
                DutyHScrollBar.Enabled = False
            Case &H20
                WaveFormat = &H40
                WaveLabel.Text = "Anti-Pulse"
                DutyHScrollBar.Enabled = False
            Case &H40
                WaveFormat = &H10
                WaveLabel.Text = "Sinusoid"
                DutyHScrollBar.Enabled = False
        End Select
        ' Any waveform change also leaves counter mode.
        If CounterF = &H20 Then
            FunctionLabel.Text = ""
            CounterF = &H0
            CounterLabel.Visible = False
            CountUnitLabel.Visible = False
            Timer1.Enabled = False
            GetTimeLabel.Visible = False
        End If
        FrequencyValue.Visible = True
        FreqUnitLabel.Visible = True
        WaveLabel.Visible = True
        Execute()
    End Sub

    
    ''' <summary>
    ''' Starts at "1" with KHz and a sine wave. Controls stay disabled until ComOpenMenu opens a
    ''' port.
    ''' </summary>
    Private Sub FG103Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Freq = 1
        Format = &H8
        DutyValue = 50
        Unit = &H3
        DBF = 0
        TransFlag = True
        DutyF = 0
        WaveFormat = &H10
        FrequencyValue.Text = "1"
        GetTimeLabel.Visible = False
        CounterLabel.Visible = False
        ' Takes the scroll bar's value, which replaces the 50 set above.
        DutyValue = DutyHScrollBar.Value
        DutyValueLabel.Text = Str(DutyValue)
        DutyHScrollBar.Enabled = False
        FGGroupBox.Enabled = False
        Dim PortName As String
        For Each PortName In SerialPort.GetPortNames()
            ComPortComboBox.Items.Add(PortName)
        Next
        If ComPortComboBox.Items.Count = 0 Then
            MsgBox("No Serial Communication Port can use!", vbCritical, "Function Generator")
        Else
            ComPortComboBox.Sorted = True
        End If
        ' Frame header. Nothing else writes index 0, so every frame begins with this byte.
        SendData(0) = &H89
    End Sub

    Private Sub ComOpenMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComOpenMenu.Click
        ' "None" is the combo box's initial text, which means no port has been chosen. A name typed
        ' into the box is no chosen port either, so it cannot be opened.
        If ComPortComboBox.Text = "None" Or (RS232.IsOpen = False And ComPortComboBox.SelectedItem Is Nothing) Then
            MsgBox("No Serial Communication Port be Selected!", vbCritical, "Function Generator")
            Exit Sub
        End If
        ' Opens at 115200 baud, 8 data bits, odd parity and one stop bit. The controls are enabled
        ' only after Open succeeds.
        If RS232.IsOpen = False Then
            RS232.PortName = ComPortComboBox.SelectedItem.ToString
            RS232.BaudRate = 115200
            RS232.Parity = IO.Ports.Parity.Odd
            RS232.DataBits = 8
            RS232.StopBits = IO.Ports.StopBits.One
            MsgBox("Open Serial Communication Port " & ComPortComboBox.SelectedItem.ToString & "!", vbInformation, "Function Generator")
            Try
                RS232.Open()
            Catch ex As Exception
                ' The port is in use or gone: say so and stay closed.
                MsgBox(ex.Message, vbCritical, "Function Generator")
                Exit Sub
            End Try
            ComOpenMenu.Text = "Com Close"
            FGGroupBox.Enabled = True
        Else
            ' The timer is stopped with the close so Tick no longer reads from a closed port.
            RS232.Close()
            Timer1.Enabled = False
            MsgBox("Close Serial Communication Port " & RS232.PortName & "!", vbInformation, "Function Generator")
            ComOpenMenu.Text = "Com Open"
            FGGroupBox.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Marks a pending duty change with bit 128 and turns the label red. It locks the function
    ''' panel and the frequency field until EnterButton sends the duty.
    ''' </summary>
    Private Sub DutyHScrollBar_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles DutyHScrollBar.Scroll
        DutyValue = DutyHScrollBar.Value
        DutyValueLabel.Text = Str(DutyValue)
        DutyValueLabel.BackColor = Color.Red
        DutyF = &H80
        FG103Panel.Enabled = False
        FrequencyValue.Enabled = False

    End Sub

    ''' <summary>
    ''' Sends either the pending duty value, with Dec left at 0, or the typed frequency, parsed and
    ''' range-checked the same way as in Execute. On a range failure it sends nothing and jumps to
    ''' Err, which re-enables the controls.
    ''' </summary>
    Private Sub EnterButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnterButton.Click
        Dim Dec As Byte
        Dim Value As UInt32
        FGGroupBox.Enabled = False
        If DutyF = &H80 Then
            FG103Panel.Enabled = True
            FrequencyValue.Enabled = True
            DutyValueLabel.BackColor = Color.LightGray
            Value = DutyValue
        Else
            Dim Frq As Double = Val(FrequencyValue.Text)
            Try
                For I = 0 To 5
                    Value = Math.Truncate(Frq)
                    If Frq = Value Then
                        Dec = I
                        I = 6
                    Else
                        Frq = Frq * 10
                    End If
                Next
            Catch ex As OverflowException
                ' A negative number, or one too large for Value.
                MsgBox("Frequency Out of Range!", vbExclamation, "Function Generator")
                GoTo Err
            End Try
            ' Rebuilds the frequency in Hz as Value × 10^Unit / 10^Dec. With "12.5" in KHz: 125 →
            ' 125000 → 12500 Hz.
            Frq = Value
            If Unit > &H0 Then
                For I = 1 To Unit
                    Frq = Frq * 10
                Next I
            End If
            If Dec > 0 Then
                For I = 1 To Dec
                    Frq = Frq / 10
                Next I
            End If
            ' Upper limits: 10 MHz for any waveform, 3 MHz for Square and 1 MHz for Pulse and
            ' Anti-Pulse.
            If Frq > 10000000 Then
                MsgBox("Frequency Out of Range!", vbExclamation, "Function Generator")
                GoTo Err
            ElseIf (Frq > 3000000 And WaveFormat = &H8) Then
                MsgBox("Frequency Out of Range!", vbExclamation, "Function Generator")
                GoTo Err
            ElseIf (WaveFormat = &H20 Or WaveFormat = &H40) AndAlso Frq > 1000000 Then
                MsgBox("Frequency Out of Range!", vbExclamation, "Function Generator")
                GoTo Err
            End If
        End If
        ' Splits Value into four bytes, least significant first. Subtracting the remainder before
        ' the floating "/" keeps each division exact, so the conversion back to UInt32 cannot
        ' round. For example, 12500 becomes D4, 30, 00, 00.
        Dim Temp As Byte
        Temp = Value Mod 256
        SendData(1) = Temp
        Value = Value - Temp
        Value = Value / 256
        Temp = Value Mod 256
        SendData(2) = Temp
        Value = Value - Temp
        Value = Value / 256
        Temp = Value Mod 256
        SendData(3) = Temp
        Value = Value - Temp
        Value = Value / 256
        Temp = Value Mod 256
        SendData(4) = Temp
        SendData(5) = Dec
        SendData(6) = Unit
        ' The duty bit is summed here and then cleared, so only this one frame carries bit 128.
        Temp = AMF + EXAMF + FMF + SweepF + LogLinF + CounterF + PeriodF + DutyF
        DutyF = 0
        SendData(7) = Temp
        Temp = DBF + WaveFormat
        SendData(8) = Temp
        Value = 0
        ' Checksum byte. It makes the low byte of the sum of bytes 0 to 9 equal 255. If bytes 0 to
        ' 8 add up to 0x1A3, Temp is 163 and byte 9 is 92.
        For I = 0 To 8
            Value = Value + SendData(I)
        Next
        Temp = Value Mod 256
        SendData(9) = 255 - Temp
        RS232.Write(SendData, 0, 10)
Err:
        FGGroupBox.Enabled = True
    End Sub

    ''' <summary>
    ''' Unit buttons resend at once, so the same digits are read again in the new unit. For example,
    ''' "5" becomes 5,000,000 Hz after MHz.
    ''' </summary>
    Private Sub MHzButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MHzButton.Click
        FreqUnitLabel.Text = "MHz"
        Unit = &H6
        Execute()
    End Sub

    Private Sub KHzButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KHzButton.Click
        FreqUnitLabel.Text = "KHz"
        Unit = &H3
        Execute()
    End Sub

    Private Sub HzButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HzButton.Click
        FreqUnitLabel.Text = "Hz"
        Unit = &H0
        Execute()
    End Sub
    ''' <summary>
    ''' Builds and sends the same frame as EnterButton from the current text and flags. When a
    ''' waveform cannot reach the frequency, it changes the waveform and sends nothing: Square
    ''' becomes Triangle, and Pulse or Anti-Pulse becomes Square. Above 10 MHz it only warns.
    ''' </summary>
    Public Sub Execute()
        Dim Dec As Byte
        Dim Value As UInt32
        Dim Frq As Double
        Dim Temp As Byte
        FGGroupBox.Enabled = False
        Frq = Val(FrequencyValue.Text)
        Try
            For I = 0 To 5
                Value = Math.Truncate(Frq)
                If Frq = Value Then
                    Dec = I
                    I = 6
                Else
                    Frq = Frq * 10
                End If
            Next
        Catch ex As OverflowException
            ' A negative number, or one too large for Value.
            MsgBox("Frequency Out of Range!", vbExclamation, "Function Generator")
            FGGroupBox.Enabled = True
            Exit Sub
        End Try
        Frq = Value
        If Unit > &H0 Then
            For I = 1 To Unit
                Frq = Frq * 10
            Next I
        End If
        If Dec > 0 Then
            For I = 1 To Dec
                Frq = Frq / 10
            Next I
        End If
        If Frq > 10000000 Then
            MsgBox("Frequency Out of Range!", vbExclamation, "Function Generator")
        ElseIf (Frq > 3000000 And WaveFormat = &H8) Then
            MsgBox("Frequency Out of Range!", vbExclamation, "Function Generator")
            WaveFormat = &H4
            WaveLabel.Text = "Triangle"
            DutyHScrollBar.Enabled = False
        ElseIf (WaveFormat = &H20 Or WaveFormat = &H40) AndAlso Frq > 1000000 Then
            MsgBox("Frequency Out of Range!", vbExclamation, "Function Generator")
            WaveFormat = &H8
            WaveLabel.Text = "Square"
            DutyHScrollBar.Enabled = True
        Else
            Temp = Value Mod 256
            SendData(1) = Temp
            Value = Value - Temp
            Value = Value / 256
            Temp = Value Mod 256
            SendData(2) = Temp
            Value = Value - Temp
            Value = Value / 256
            Temp = Value Mod 256
            SendData(3) = Temp
            Value = Value - Temp
            Value = Value / 256
            Temp = Value Mod 256
            SendData(4) = Temp
            SendData(5) = Dec
            SendData(6) = Unit
            Temp = AMF + EXAMF + FMF + SweepF + LogLinF + CounterF + PeriodF + DutyF
            SendData(7) = Temp
            Temp = DBF + WaveFormat
            SendData(8) = Temp
            Value = 0
            For I = 0 To 8
                Value = Value + SendData(I)
            Next
            Temp = Value Mod 256
            SendData(9) = 255 - Temp
            ' Dropping any partly built counter reply means later bytes are matched again from a
            ' start byte.
            ReadIndex = 0
            RS232.Write(SendData, 0, 10)
        End If
        FGGroupBox.Enabled = True
    End Sub

   
    ''' <summary>
    ''' End stops the process at once, so form closing events do not run.
    ''' </summary>
    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        End
    End Sub

   
    ''' <summary>
    ''' Reads whatever bytes are waiting and fills ReadData: start byte &amp;H8B, a 4-byte count
    ''' (least significant first), a gate-time code in byte 5 and a checksum in byte 6. A non-start
    ''' byte while waiting jumps to SkipData, which also drops the rest of that chunk.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim Temp As Double
        Dim Temp2 As Double
        If RS232.BytesToRead <= 0 Then
            Exit Sub
        End If
        ' Sized from BytesToRead. Read may return fewer bytes, so ReDim Preserve trims the array
        ' and only bytes actually read are looked at.
        Dim RData(RS232.BytesToRead - 1) As Byte
        Dim rcount As Integer
        rcount = RS232.Read(RData, 0, RData.Length)
        If rcount = 0 Then
            Exit Sub
        End If
        ReDim Preserve RData(rcount - 1)
        For Each ReadByte As Byte In RData
            If ReadIndex = 0 Then
                If ReadByte <> &H8B Then 'not start then focus data now
                    GoTo SkipData
                Else
                    ReadData(ReadIndex) = ReadByte
                    ReadIndex = ReadIndex + 1
                End If
            Else
                ReadData(ReadIndex) = ReadByte
                ReadIndex = ReadIndex + 1
            End If
            ' A complete reply also ends this tick, and the rest of the chunk is dropped.
            If ReadIndex = 7 Then Exit For
        Next
        Application.DoEvents()
        If ReadIndex = 7 Then
            ReadIndex = 0
            ' Uses the same checksum scheme as the outgoing frame over bytes 0 to 5. A running sum
            ' of at most 255 plus one byte stays at or below 510, so a single subtraction keeps it
            ' within a byte.
            Dim CKSum As Integer = 0
            For I = 0 To 5
                CKSum = CKSum + ReadData(I)
                If CKSum > 255 Then
                    CKSum = CKSum - 256
                End If
            Next
            CKSum = 255 - CKSum
            If CKSum = ReadData(6) Then
                ' Rebuilds the count from its four bytes. For example, E8 03 00 00 gives 1000.
                Dim Value As Double = ReadData(1) + ReadData(4) * 65536 * 256
                Value = Value + ReadData(3) * 65536
                Value = Value + ReadData(2) * 256
                ' Frequency in Hz is the count divided by the gate time, and period in ns is the
                ' gate time in ns divided by the count. For example, code 7 (1 S) with a count of
                ' 1000 gives 1000 Hz, or 1,000,000 ns. Any other code leaves Temp at 0.
                Select Case ReadData(5)
                    Case &H0
                        GetTimeLabel.Text = "Get Time = 500uS"
                        If PeriodF = &H40 Then
                            Temp = 500 * 1000 / Value
                        Else
                            Temp = Value * 2000
                        End If

                    Case &H1
                        GetTimeLabel.Text = "Get Time = 1mS"
                        If PeriodF = &H40 Then
                            Temp = 1 * 1000 * 1000 / Value
                        Else
                            Temp = Value * 1000
                        End If
                    Case &H2
                        GetTimeLabel.Text = "Get Time = 5mS"
                        If PeriodF = &H40 Then
                            Temp = 5 * 1000 * 1000 / Value
                        Else
                            Temp = Value * 200
                        End If
                    Case &H3
                        GetTimeLabel.Text = "Get Time = 10mS"
                        If PeriodF = &H40 Then
                            Temp = 10 * 1000 * 1000 / Value
                        Else
                            Temp = Value * 100
                        End If
                    Case &H4
                        GetTimeLabel.Text = "Get Time = 50mS"
                        If PeriodF = &H40 Then
                            Temp = 50 * 1000 * 1000 / Value
                        Else
                            Temp = Value * 20
                        End If
                    Case &H5
                        GetTimeLabel.Text = "Get Time = 100mS"
                        If PeriodF = &H40 Then
                            Temp = 100 * 1000 * 1000 / Value
                        Else
                            Temp = Value * 10
                        End If
                    Case &H6
                        GetTimeLabel.Text = "Get Time = 500mS"
                        If PeriodF = &H40 Then
                            Temp = 500 * 1000 * 1000 / Value
                        Else
                            Temp = Value * 2
                        End If
                    Case &H7
                        GetTimeLabel.Text = "Get Time = 1S"
                        If PeriodF = &H40 Then
                            Temp = 1000 * 1000 * 1000 / Value
                        Else
                            Temp = Value
                        End If

                End Select
                ' Picks the period unit. The thresholds use ">", so exactly 1,000,000 ns shows as
                ' 1000 uS, not 1 mS.
                If PeriodF = &H40 Then
                    If Temp >= 1000000000 Then
                        Temp2 = Temp / 1000000000
                        CountUnitLabel.Text = "S"
                    ElseIf Temp > 1000000 Then
                        Temp2 = Temp / 1000000
                        CountUnitLabel.Text = "mS"
                    ElseIf Temp > 1000 Then
                        Temp2 = Temp / 1000
                        CountUnitLabel.Text = "uS"
                    Else
                        Temp2 = Temp
                        CountUnitLabel.Text = "nS"
                    End If
                    ' Chooses the decimal places so about five digits show: 12.34567 shows as
                    ' 12.346. Str puts a leading space before positive numbers.
                    If Math.Truncate(Temp2) > 9999 Then
                        CounterLabel.Text = Str(Math.Truncate(Temp2))
                    ElseIf Math.Truncate(Temp2) > 999 Then
                        CounterLabel.Text = Str(Math.Round(Temp2, 1))
                    ElseIf Math.Truncate(Temp2) > 99 Then
                        CounterLabel.Text = Str(Math.Round(Temp2, 2))
                    ElseIf Math.Truncate(Temp2) > 9 Then
                        CounterLabel.Text = Str(Math.Round(Temp2, 3))
                    Else
                        CounterLabel.Text = Str(Math.Round(Temp2, 4))
                    End If
                Else
                    ' Here the thresholds use ">=", so exactly 1000 Hz shows as 1 KHz.
                    If Temp >= 1000000 Then
                        Temp2 = Temp / 1000000
                        CountUnitLabel.Text = "MHz"
                    ElseIf Temp >= 1000 Then
                        Temp2 = Temp / 1000
                        CountUnitLabel.Text = "KHz"
                    Else
                        Temp2 = Temp
                        CountUnitLabel.Text = "Hz"
                    End If
                    If Math.Truncate(Temp2) > 9999 Then
                        CounterLabel.Text = Str(Math.Truncate(Temp2))
                    ElseIf Math.Truncate(Temp2) > 999 Then
                        CounterLabel.Text = Str(Math.Round(Temp2, 1))
                    ElseIf Math.Truncate(Temp2) > 99 Then
                        CounterLabel.Text = Str(Math.Round(Temp2, 2))
                    ElseIf Math.Truncate(Temp2) > 9 Then
                        CounterLabel.Text = Str(Math.Round(Temp2, 3))
                    Else
                        CounterLabel.Text = Str(Math.Round(Temp2, 4))
                    End If

                End If
            Else
                ' On a checksum mismatch, discarding the pending input lets the next reply start
                ' clean on a start byte.
                RS232.DiscardInBuffer()
            End If
        End If
SkipData:
    End Sub

    ''' <summary>
    ''' With nothing selected, SelectedItem is Nothing and ToString throws. The catch turns that
    ''' into a warning instead of an error.
    ''' </summary>
    Private Sub ComPortSelectToolStripMenuItem_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComPortSelectToolStripMenuItem.DropDownClosed
        Try
            ComPortSelectToolStripMenuItem.Text = "Select " & ComPortComboBox.SelectedItem.ToString
        Catch ex As NullReferenceException
            MsgBox("Must Select A COM Port!", vbCritical, "Function Generator")
        End Try
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        MsgBox("Function Generator" & vbCrLf & "Date: 2013/09/17" & vbCrLf & "by Y.J Landelia", vbInformation, "Function Generator")
    End Sub
End Class
