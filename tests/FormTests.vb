<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A pseudo-terminal pair made by socat. The form opens the port end; the tests read the
''' command frames and write the count replies at the far end.
''' </summary>
Public Class SerialLine
    Implements IDisposable
    ''' <summary>
    ''' Link that socat creates for the form's end of the pair; the tests pick this name in the
    ''' form's port list, so it has to look like a serial device under /dev.
    ''' </summary>
    Public Const PortName As String = "/dev/ttyUSB-FGtest"
    ''' <summary>
    ''' Link for the tests' end of the pair, which is opened here as Far.
    ''' </summary>
    Const FarName As String = "/tmp/fg109-test-far"
    ReadOnly Socat As Process
    Public ReadOnly Far As IO.Ports.SerialPort

    ''' <summary>
    ''' Starts socat, then polls up to 100 times at 50 ms (about 5 s) until both links exist; if
    ''' they never appear the loop just ends and opening Far is tried anyway.
    ''' </summary>
    Public Sub New()
        ' raw with echo=0 on both ends, so bytes cross the pair unchanged and nothing written
        ' comes back to its writer.
        Socat = Process.Start("socat", "pty,raw,echo=0,link=" & PortName & " pty,raw,echo=0,link=" & FarName)
        For I = 1 To 100
            If IO.File.Exists(PortName) And IO.File.Exists(FarName) Then Exit For
            Threading.Thread.Sleep(50)
        Next
        ' A 2 s ReadTimeout makes Frame throw TimeoutException when the form sends too little,
        ' instead of blocking the test run.
        Far = New IO.Ports.SerialPort(FarName) With {.ReadTimeout = 2000}
        Far.Open()
    End Sub

    ''' <summary>
    ''' Closes the far end before killing socat, then removes both links so the next run can create
    ''' them again.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Far.Close()
        Socat.Kill()
        ' Killed socat leaves its links behind.
        IO.File.Delete(PortName)
        IO.File.Delete(FarName)
    End Sub
End Class

''' <summary>
''' Runs a form in a process of its own: for the Exit test, since Exit ends the whole process, or,
''' with an argument, to print the message that the start gives.
''' </summary>
Module OwnProcess
    ''' <summary>
    ''' With any argument, creating and showing the form is the whole run and the text of its
    ''' message box goes to standard output; without one, the port is opened and Exit clicked.
    ''' </summary>
    Sub Main(ByVal Args() As String)
        If Args.Length > 0 Then
            ' Write with no newline, and a Nothing answer writes nothing, so the parent can
            ' compare ReadToEnd with the message exactly.
            Console.Write(FormTests.Answer(Sub() FormTests.Shown()))
            Exit Sub
        End If
        FormTests.Opened().ExitButton.PerformClick()
        ' Reached only when Exit did not end the process.
        Environment.Exit(2)
    End Sub
End Module

''' <summary>
''' One SerialLine serves every test in the class, and tests run one at a time, so a single pty pair
''' is never shared by two running forms.
''' </summary>
Public Class FormTests
    Implements IClassFixture(Of SerialLine)
    ReadOnly Far As IO.Ports.SerialPort
    ''' <summary>This test executable, whose Main runs a form in a process of its own.</summary>
    Shared ReadOnly Executable As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FG109.Tests.exe")

    ''' <summary>
    ''' Drops bytes a previous test's form left unread, so Frame only sees frames from this test.
    ''' </summary>
    Public Sub New(ByVal Line As SerialLine)
        Far = Line.Far
        Far.DiscardInBuffer()
    End Sub

    ''' <summary>
    ''' Runs the action while a timer closes each message box it opens, and returns the last
    ''' box's text, or Nothing when none opened.
    ''' </summary>
    Shared Function Answer(ByVal Action As Action) As String
        Dim Text As String = Nothing
        ' A WinForms timer only ticks while messages are pumped, which a modal message box does,
        ' so it can close the box the Action is blocked on.
        Dim Closer As New Timer With {.Interval = 50}
        AddHandler Closer.Tick, Sub()
                                    ' OpenForms is copied first because closing a form while
                                    ' enumerating the live collection would change it mid-loop.
                                    For Each Box As Form In New ArrayList(Application.OpenForms)
                                        If Not TypeOf Box Is FG103Form Then
                                            ' The box text is read by reflection from its
                                            ' non-public msgbox_text field; with several boxes the
                                            ' last one closed wins.
                                            Text = Box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box)
                                            Box.Close()
                                        End If
                                    Next
                                End Sub
        Closer.Start()
        Action()
        ' Disposing stops the timer so it cannot close boxes opened by later code.
        Closer.Dispose()
        Return Text
    End Function

    Shared Function Shown() As FG103Form
        Dim Form As New FG103Form
        Form.Show()
        ' DoEvents lets the form's load and layout messages run before the caller asserts on it.
        Application.DoEvents()
        Return Form
    End Function

    Shared Function Opened() As FG103Form
        Dim Form As FG103Form = Shown()
        Form.ComPortComboBox.SelectedItem = SerialLine.PortName
        ' Answer swallows the Open Serial Communication Port box so the caller gets a form with
        ' the port open.
        Answer(AddressOf Form.ComOpenMenu.PerformClick)
        Return Form
    End Function

    Function Frame() As Byte()
        Dim Data(9) As Byte
        Dim Count As Integer = 0
        While Count < 10
            ' Read may return fewer bytes than asked for, so it loops until all 10 frame bytes are
            ' in; each Read can time out after 2 s.
            Count = Count + Far.Read(Data, Count, 10 - Count)
        End While
        Return Data
    End Function

    Sub NothingSent()
        ' Waits 300 ms so a frame the form might still send has time to arrive before checking
        ' that none did.
        Threading.Thread.Sleep(300)
        Assert.Equal(0, Far.BytesToRead)
    End Sub

    Sub Reply(ByVal Count As UInteger, ByVal Gate As Byte, Optional ByVal Spoil As Byte = 0)
        ' Count goes low byte first; Count >> 24 needs no mask because a UInteger's top byte is at
        ' most 255.
        Dim Data() As Byte = {&H8B, Count And &HFF, (Count >> 8) And &HFF, (Count >> 16) And &HFF, Count >> 24, Gate, 0}
        Dim Sum As Integer = 0
        For I = 0 To 5
            Sum = Sum + Data(I)
        Next
        ' Mod binds tighter than minus, so this is 255 - (Sum Mod 256). For Reply(1250, 7) the
        ' bytes 8B E2 04 00 00 07 sum to 376, 376 Mod 256 = 120, checksum 135; Spoil XORs bits in
        ' to make it wrong.
        Data(6) = (255 - Sum Mod 256) Xor Spoil
        Far.Write(Data, 0, 7)
    End Sub

    ''' <summary>
    ''' Lets the form's own Timer1 take up the reply, and returns the counter's text and unit.
    ''' </summary>
    Shared Function Shows(ByVal Form As FG103Form, Optional ByVal Seconds As Integer = 3) As String
        ' Waits for the counter text to change, pumping messages so Timer1 can read the reply; on
        ' timeout it returns the unchanged text.
        Dim Before As String = Form.CounterLabel.Text & " " & Form.CountUnitLabel.Text
        Dim Until As Date = Now.AddSeconds(Seconds)
        While Form.CounterLabel.Text & " " & Form.CountUnitLabel.Text = Before And Now < Until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return Form.CounterLabel.Text & " " & Form.CountUnitLabel.Text
    End Function

    <Fact>
    Sub Start_ListsTheSerialPortsAndKeepsTheControlsDisabled()
        Using Form = Shown()
            Assert.Equal("Function Generator", Form.Text)
            Assert.Contains(SerialLine.PortName, Form.ComPortComboBox.Items.Cast(Of String))
            Assert.False(Form.FGGroupBox.Enabled)
        End Using
    End Sub

    <Fact>
    Sub Start_SaysSoWhenThereIsNoSerialPort()
        ' A mount namespace with an empty /dev has no serial port at all.
        Dim Start As New ProcessStartInfo("unshare", "-m sh -c ""mount -t tmpfs none /dev && exec mono '" & Executable & "' start""") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        ' unshare -m gives the child its own mount namespace, where a tmpfs mounted over /dev
        ' hides every serial device; the start argument makes OwnProcess print the message.
        Using Child = Process.Start(Start)
            Assert.Equal("No Serial Communication Port can use!", Child.StandardOutput.ReadToEnd())
        End Using
    End Sub

    <Fact>
    Sub ComSelect_NamesTheChosenPortWhenTheListCloses()
        Using Form = Shown()
            Form.ComPortComboBox.SelectedItem = SerialLine.PortName
            ' Opening and closing the drop-down runs the form's close handling, which is what
            ' renames the menu item.
            Form.ComPortSelectToolStripMenuItem.ShowDropDown()
            Form.ComPortSelectToolStripMenuItem.HideDropDown()
            Assert.Equal("Select " & SerialLine.PortName, Form.ComPortSelectToolStripMenuItem.Text)
        End Using
    End Sub

    <Fact>
    Sub ComMenu_AsksForAPortFirst()
        Using Form = Shown()
            Form.ComPortSelectToolStripMenuItem.ShowDropDown()
            Assert.Equal("Must Select A COM Port!", Answer(AddressOf Form.ComPortSelectToolStripMenuItem.HideDropDown))
            Assert.Equal("No Serial Communication Port be Selected!", Answer(AddressOf Form.ComOpenMenu.PerformClick))
            ' A name typed into the box is not a chosen port either.
            Form.ComPortComboBox.Text = "/dev/ttyUSB9"
            Assert.Equal("No Serial Communication Port be Selected!", Answer(AddressOf Form.ComOpenMenu.PerformClick))
            Assert.False(Form.RS232.IsOpen)
        End Using
    End Sub

    <Fact>
    Sub ComOpen_Opens115200Odd_AndComCloseStopsPolling()
        Using Form = Shown()
            Form.ComPortComboBox.SelectedItem = SerialLine.PortName
            Assert.Equal("Open Serial Communication Port " & SerialLine.PortName & "!", Answer(AddressOf Form.ComOpenMenu.PerformClick))
            Assert.True(Form.RS232.IsOpen)
            Assert.Equal(115200, Form.RS232.BaudRate)
            Assert.Equal(8, Form.RS232.DataBits)
            Assert.Equal(IO.Ports.Parity.Odd, Form.RS232.Parity)
            Assert.Equal(IO.Ports.StopBits.One, Form.RS232.StopBits)
            Assert.True(Form.FGGroupBox.Enabled)
            Form.CounterButton.PerformClick()
            ' Counter mode starts Timer1; the frame it sends is consumed here so later checks see
            ' a clean line.
            Frame()
            ' A name typed into the box after opening: Com Close still closes the open port.
            Form.ComPortComboBox.SelectedIndex = -1
            Assert.Equal("Close Serial Communication Port " & SerialLine.PortName & "!", Answer(AddressOf Form.ComOpenMenu.PerformClick))
            Assert.False(Form.RS232.IsOpen)
            Assert.False(Form.Timer1.Enabled)
            Assert.False(Form.FGGroupBox.Enabled)
            Assert.Equal("Com Open", Form.ComOpenMenu.Text)
            ' The chosen port unplugged before Com Open: the form says so and stays closed.
            Form.ComPortComboBox.SelectedItem = SerialLine.PortName
            ' Moving the link away makes the chosen port vanish, as if unplugged, while the name
            ' is still selected.
            IO.File.Move(SerialLine.PortName, SerialLine.PortName & ".away")
            Try
                Assert.NotEqual("Open Serial Communication Port " & SerialLine.PortName & "!", Answer(AddressOf Form.ComOpenMenu.PerformClick))
            Finally
                IO.File.Move(SerialLine.PortName & ".away", SerialLine.PortName)
            End Try
            Assert.False(Form.RS232.IsOpen)
            Assert.False(Form.FGGroupBox.Enabled)
            Assert.Equal("Com Open", Form.ComOpenMenu.Text)
        End Using
    End Sub

    <Fact>
    Sub Enter_SendsTheTypedFrequency()
        Using Form = Opened()
            Form.FrequencyValue.Text = "1.25"
            Form.EnterButton.PerformClick()
            ' 1.25 is sent as value 125 with 2 decimals and unit 3, so 125 * 10^3 / 10^2 = 1250
            ' Hz; checksum 255 - ((137+125+2+3+16) Mod 256) = 255 - 27 = &HE4.
            Assert.Equal(New Byte() {&H89, 125, 0, 0, 0, 2, 3, 0, &H10, &HE4}, Frame())
        End Using
    End Sub

    <Fact>
    Sub Enter_RefusesFrequenciesOverTheWaveformsLimit()
        Using Form = Opened()
            Form.MHzButton.PerformClick()
            Frame()
            For Each C In {Tuple.Create("Sinusoid", "10.5"), Tuple.Create("Square", "3.5"), Tuple.Create("Pulse", "1.5")}
                Form.FrequencyValue.Text = "1"
                ' Each Wave click sends a frame, consumed here, until the wanted waveform is
                ' showing.
                While Form.WaveLabel.Text <> C.Item1
                    Form.WaveButton.PerformClick()
                    Frame()
                End While
                Form.FrequencyValue.Text = C.Item2
                Assert.Equal("Frequency Out of Range!", Answer(AddressOf Form.EnterButton.PerformClick))
                Assert.Equal(C.Item1, Form.WaveLabel.Text)
                NothingSent()
            Next
            ' A negative number is refused too, and the controls come back.
            Form.FrequencyValue.Text = "-1"
            Assert.Equal("Frequency Out of Range!", Answer(AddressOf Form.EnterButton.PerformClick))
            Assert.True(Form.FGGroupBox.Enabled)
            NothingSent()
        End Using
    End Sub

    <Fact>
    Sub Units_SetTheUnitAndResend()
        Using Form = Opened()
            For Each C In {Tuple.Create(Form.MHzButton, "MHz", 6), Tuple.Create(Form.HzButton, "Hz", 0), Tuple.Create(Form.KHzButton, "KHz", 3)}
                C.Item1.PerformClick()
                Assert.Equal(C.Item2, Form.FreqUnitLabel.Text)
                ' Byte 6 is the power of ten for the unit: 6 for MHz, 0 for Hz, 3 for KHz.
                Assert.Equal(C.Item3, Frame()(6))
            Next
        End Using
    End Sub

    <Fact>
    Sub Modes_ExcludeEachOtherAndSetTheirFlag()
        Using Form = Opened()
            ' EX-AM also sets the AM bit (&H3), and Log also sets the Sweep bit (&H18).
            Dim Steps = {Tuple.Create(Form.AMButton, "AM", &H1), Tuple.Create(Form.EXAMButton, "EX-AM", &H3),
                         Tuple.Create(Form.FMButton, "FM", &H4), Tuple.Create(Form.SweepButton, "Sweep  Lin", &H8),
                         Tuple.Create(Form.LoglinButton, "Sweep  Log", &H18)}
            For Each S In Steps
                S.Item1.PerformClick()
                Assert.Equal(S.Item2, Form.FunctionLabel.Text)
                Assert.Equal(S.Item3, Frame()(7))
            Next
        End Using
    End Sub

    <Fact>
    Sub LogLinAndPeriod_ActOnlyInTheirOwnModes()
        Using Form = Opened()
            Form.LoglinButton.PerformClick()
            ' Log only acts in Sweep mode and Period only in Counter mode, so neither click here
            ' sends a frame.
            Form.PeriodButton.PerformClick()
            NothingSent()
            Form.SweepButton.PerformClick()
            Assert.Equal("Sweep  Lin", Form.FunctionLabel.Text)
            Assert.Equal(&H8, Frame()(7))
            Form.CounterButton.PerformClick()
            Assert.Equal(&H20, Frame()(7))
        End Using
    End Sub

    <Fact>
    Sub WaveAndAttenuation_CycleAndLeaveCounterMode()
        Using Form = Opened()
            Form.CounterButton.PerformClick()
            Frame()
            ' Starting from Sinusoid, the waveforms cycle Triangle, Square, Pulse, Anti-Pulse,
            ' then back; every frame has flags 0 because a Wave click leaves Counter mode.
            For Each C In {Tuple.Create("Triangle", &H4), Tuple.Create("Square", &H8), Tuple.Create("Pulse", &H20), Tuple.Create("Anti-Pulse", &H40), Tuple.Create("Sinusoid", &H10)}
                Form.WaveButton.PerformClick()
                Assert.Equal(C.Item1, Form.WaveLabel.Text)
                Assert.Equal(New Byte() {0, C.Item2}, Frame().Skip(7).Take(2))
            Next
            Assert.True(Form.FrequencyValue.Visible)
            Form.CounterButton.PerformClick()
            Frame()
            Form.DBButton.PerformClick()
            Assert.True(Form.DBLabel.Visible)
            Assert.False(Form.Timer1.Enabled)
            ' The -20dB setting is bit 0 of byte 8, so Sinusoid &H10 becomes &H11.
            Assert.Equal(New Byte() {0, &H11}, Frame().Skip(7).Take(2))
        End Using
    End Sub

    <Fact>
    Sub Execute_FallsBackWhenTheNewWaveformIsOverItsLimit()
        Using Form = Opened()
            Form.FrequencyValue.Text = "3.5"
            ' 3.5 MHz is within Sinusoid's limit, so this frame and the Wave click's move to
            ' Triangle both go out.
            Form.MHzButton.PerformClick()
            Form.WaveButton.PerformClick()
            Frame()
            Frame()
            ' The step from Triangle to Square would exceed Square's limit, so the waveform stays
            ' Triangle and nothing is sent.
            Assert.Equal("Frequency Out of Range!", Answer(AddressOf Form.WaveButton.PerformClick))
            Assert.Equal("Triangle", Form.WaveLabel.Text)
            NothingSent()
            Form.FrequencyValue.Text = "1.5"
            Form.WaveButton.PerformClick()
            Frame()
            Assert.Equal("Frequency Out of Range!", Answer(AddressOf Form.WaveButton.PerformClick))
            Assert.Equal("Square", Form.WaveLabel.Text)
            NothingSent()
            ' So is a number too large for the frame's value.
            Form.FrequencyValue.Text = "5000000000"
            Assert.Equal("Frequency Out of Range!", Answer(AddressOf Form.HzButton.PerformClick))
            Assert.True(Form.FGGroupBox.Enabled)
            NothingSent()
        End Using
    End Sub

    <Fact>
    Sub Duty_IsStagedThenSentOnceByEnter()
        Using Form = Opened()
            Form.WaveButton.PerformClick()
            ' Two clicks from Sinusoid reach Square, where the duty bar applies.
            Form.WaveButton.PerformClick()
            Frame()
            Frame()
            Form.DutyHScrollBar.Value = 60
            ' OnScroll is invoked by reflection because setting Value alone raises no Scroll
            ' event.
            GetType(ScrollBar).GetMethod("OnScroll", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form.DutyHScrollBar, {New ScrollEventArgs(ScrollEventType.ThumbPosition, 60)})
            Assert.Equal(Color.Red, Form.DutyValueLabel.BackColor)
            Assert.False(Form.FG103Panel.Enabled Or Form.FrequencyValue.Enabled)
            NothingSent()
            Form.EnterButton.PerformClick()
            ' Duty goes in the value bytes as 60 with flag &H80; checksum 255 - ((137+60+3+128+8)
            ' Mod 256) = 255 - 80 = &HAF.
            Assert.Equal(New Byte() {&H89, 60, 0, 0, 0, 0, 3, &H80, &H8, &HAF}, Frame())
            Assert.True(Form.FG103Panel.Enabled And Form.FrequencyValue.Enabled)
            Form.KHzButton.PerformClick()
            ' A unit click after duty sends a frequency frame again, with the duty flag cleared.
            Assert.Equal(0, Frame()(7))
        End Using
    End Sub

    <Fact>
    Sub Counter_ShowsEachReplyAsFrequencyOrPeriod()
        Using Form = Opened()
            Form.FrequencyValue.Text = "1.25"
            Form.CounterButton.PerformClick()
            Assert.Equal(&H20, Frame()(7))
            Assert.False(Form.FrequencyValue.Visible)
            ' 1250 counts over gate index 7 (1 s) is 1250 Hz, shown as 1.25 KHz; in Period mode
            ' (flags &H60) the same reply gives 1/1250 s = 800 uS.
            Reply(1250, 7)
            Assert.Equal(" 1.25 KHz", Shows(Form))
            Assert.Equal("Get Time = 1S", Form.GetTimeLabel.Text)
            Form.PeriodButton.PerformClick()
            Assert.Equal(&H60, Frame()(7))
            Reply(1250, 7)
            Assert.Equal(" 800 uS", Shows(Form))
            ' Two replies in one poll: the first is shown and the next reply still gets through.
            Reply(2000, 7)
            Reply(4000, 7)
            Assert.Equal(" 500 uS", Shows(Form))
            Reply(500, 7)
            Assert.Equal(" 2 mS", Shows(Form))
        End Using
    End Sub

    <Fact>
    Sub Counter_ScalesAndRoundsTheDisplay()
        Using Form = Opened()
            Form.CounterButton.PerformClick()
            Frame()
            ' Gate index 5 is 0.1 s, 7 is 1 s and 0 is 0.0005 s: 50/0.1 = 500 Hz, and
            ' 123456/0.0005 = 246912000 Hz, rounded to 246.91 MHz.
            For Each C In {Tuple.Create(50UI, 5, " 500 Hz"), Tuple.Create(12345UI, 7, " 12.345 KHz"), Tuple.Create(123456UI, 0, " 246.91 MHz")}
                Reply(C.Item1, C.Item2)
                Assert.Equal(C.Item3, Shows(Form))
            Next
            Form.PeriodButton.PerformClick()
            Frame()
            ' Periods come from the same frequencies: 3 Hz gives 333.33 mS, 16000 Hz gives 62.5
            ' uS, and 1e8 Hz gives 10 nS.
            For Each C In {Tuple.Create(3UI, 7, " 333.33 mS"), Tuple.Create(1UI, 7, " 1 S"), Tuple.Create(8UI, 0, " 62.5 uS"), Tuple.Create(50000UI, 0, " 10 nS")}
                Reply(C.Item1, C.Item2)
                Assert.Equal(C.Item3, Shows(Form))
            Next
        End Using
    End Sub

    <Fact>
    Sub Counter_DropsAReplyWithABadChecksum()
        Using Form = Opened()
            Form.CounterButton.PerformClick()
            Frame()
            Reply(1250, 7, Spoil:=1)
            ' The spoiled reply changes nothing, so Shows times out after 2 s and returns the
            ' starting text with no leading space.
            Assert.Equal("0 KHz", Shows(Form, 2))
            Reply(1250, 7)
            Assert.Equal(" 1.25 KHz", Shows(Form))
        End Using
    End Sub

    <Fact>
    Sub About_NamesTheProgramDateAndAuthor()
        Using Form = Shown()
            ' The whole About text is compared, CR-LF breaks included.
            Assert.Equal("Function Generator" & vbCrLf & "Date: 2013/09/17" & vbCrLf & "by Y.J Landelia", Answer(AddressOf Form.AboutToolStripMenuItem.PerformClick))
        End Using
    End Sub

    <Fact>
    Sub Exit_EndsTheProgram()
        ' The child opens the port and clicks Exit; exit code 0 means Exit ended the process, 2
        ' means the click returned. Failing to exit within 30 s fails the test.
        Using Child = Process.Start("mono", """" & Executable & """")
            Assert.True(Child.WaitForExit(30000))
            Assert.Equal(0, Child.ExitCode)
        End Using
    End Sub
End Class
