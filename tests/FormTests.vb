' The jobs of Form1, run through its controls as a user would; the display is stubs/led-display.
<TestCaseOrderer("LoaderString.Tests.CloseLast", "LoaderString.Tests")>
Public Class FormTests
    Const Title = "  БEГУЩAЯ CTPOКA"
    Const StandInPort = "/dev/ttyUSB0"
    Const Received = "/tmp/led-display.raw"

    <Fact>
    Sub Start()
        Dim before = TitledWindows()
        Dim program = Process.Start("mono", """" & GetType(Form1).Assembly.Location & """")
        Try
            Dim deadline = Now.AddSeconds(30)
            Do Until TitledWindows() > before OrElse Now > deadline
                Thread.Sleep(500)
            Loop
            Assert.Equal(before + 1, TitledWindows())
            Thread.Sleep(3000)
            Assert.False(program.HasExited)
        Finally
            program.Kill()
        End Try
    End Sub

    <Fact>
    Sub OpenText()
        Dim file = Path.Combine(Path.GetTempPath(), "open-test.txt")
        IO.File.WriteAllText(file, "Бегущая" & vbLf & "строка" & vbLf & "LED 1" & vbLf)
        ClickAndAnswer("Button1", file)
        Assert.Equal("БегущаястрокаLED 1", OnForm(Function() Control("tbText").Text))
        ' Longer than the box's cap: the box keeps the first 509 characters, all that a load sends.
        IO.File.WriteAllText(file, New String("a"c, 509) & "bc")
        ClickAndAnswer("Button1", file)
        Assert.Equal(New String("a"c, 509), OnForm(Function() Control("tbText").Text))
    End Sub

    <Fact>
    Sub SaveText()
        Dim file = Path.Combine(Path.GetTempPath(), "save-test.txt")
        IO.File.Delete(file)
        OnForm(Sub() Control("tbText").Text = "Строка 2")
        ClickAndAnswer("Button2", file)
        Assert.Equal({"С", "т", "р", "о", "к", "а", " ", "2"}, IO.File.ReadAllLines(file))
        OnForm(Sub() Control("tbText").Text = "")
        ClickAndAnswer("Button1", file)
        Assert.Equal("Строка 2", OnForm(Function() Control("tbText").Text))
    End Sub

    <Fact>
    Sub Port()
        Assert.True(OnForm(Function() Control("cmbPort").Items.Contains(StandInPort)))
        UseStandInPort()
        Assert.Equal(StandInPort & " подключен", OnForm(Function() Control("lblStatusPorta").Text))
    End Sub

    <Fact>
    Sub Load()
        Assert.Equal("S030003484921" & New String("0"c, 1012), LoadText("Hi!", 3, True))
        AssertReady()
        ' A port that failed to open: the load fails with a message, and the window is usable again.
        OnForm(Sub() Control("cmbPort").Items.Add("/dev/ttyUSB9"))
        AndAnswer(Sub() Control("cmbPort").SelectedItem = "/dev/ttyUSB9")
        AndAnswer(Sub() Control("btnLoadRunString").PerformClick())
        AssertReady()
    End Sub

    Private Sub AssertReady()
        Assert.Equal(Title, OnForm(Function() Form.Text))
        For Each name In {"btnLoadRunString", "Button1", "Button2", "cmbPort", "cmbSpeed"}
            Assert.True(OnForm(Function() Control(name).Enabled), name)
        Next
    End Sub

    <Fact>
    Sub LoadBranches()
        ' An empty box: the demo text is put in the box and sent.
        Dim demo = LoadText("", 1, True)
        Dim shown As String = OnForm(Function() Control("tbText").Text)
        Assert.NotEqual("", shown)
        Assert.Equal(Sent(New Byte() {CByte(shown.Length), 0, 1}.Concat(Text.Encoding.GetEncoding(1251).GetBytes(shown))), demo)
        ' Cyrillic, not uppercased: code page 1251.
        Assert.Equal(Sent(New Byte() {2, 0, 2, &HDD, &HE6}), LoadText("Эж", 2, False))
        ' Over 255 characters: the two length bytes add up to the length.
        Assert.Equal(Sent(New Byte() {255, 45, 6}.Concat(Enumerable.Repeat(CByte(&H41), 300))), LoadText(New String("a"c, 300), 6, True))
    End Sub

    <Fact>
    Sub Close()
        UseStandInPort()
        Assert.True(HoldsStandInPort())
        OnForm(Sub() Form.Close())
        Assert.False(HoldsStandInPort())
    End Sub

    Private Sub UseStandInPort()
        OnForm(Sub() Control("cmbPort").SelectedItem = StandInPort)
    End Sub

    ' Loads the text as a user would and returns what the display stand-in received.
    Private Function LoadText(text As String, speed As Integer, upper As Boolean) As String
        UseStandInPort()
        Dim before = New FileInfo(Received).Length
        OnForm(Sub()
                   Control("tbText").Text = text
                   Control("cmbSpeed").SelectedIndex = speed - 1
                   Control("cbUpper").Checked = upper
                   Control("btnLoadRunString").PerformClick()
               End Sub)
        Dim deadline = Now.AddSeconds(10)
        Do While New FileInfo(Received).Length < before + 1025 AndAlso Now < deadline
            Thread.Sleep(200)
        Loop
        Return IO.File.ReadAllText(Received).Substring(CInt(before))
    End Function

    ' "S" and the 512 bytes of a load as hex pairs, zeros after the given ones.
    Private Function Sent(bytes As IEnumerable(Of Byte)) As String
        Return "S" & String.Concat(bytes.Concat(New Byte(511 - bytes.Count) {}).Select(Function(b) b.ToString("X2")))
    End Function

    Private Function Shell(command As String) As String
        Return Process.Start(New ProcessStartInfo("sh", "-c """ & command & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}).StandardOutput.ReadToEnd()
    End Function

    Private Function TitledWindows() As Integer
        Return Shell("xwininfo -root -tree").Split({vbLf}, StringSplitOptions.None).Count(Function(line) line.Contains("""" & Title & """"))
    End Function

    Private Function HoldsStandInPort() As Boolean
        Return Shell("ls -l /proc/" & Process.GetCurrentProcess().Id & "/fd | grep -c $(readlink -f " & StandInPort & ")").Trim() <> "0"
    End Function
End Class

' Runs the Close test last: it closes the window that the other tests share.
Public Class CloseLast
    Implements ITestCaseOrderer

    Public Function OrderTestCases(Of T As ITestCase)(testCases As IEnumerable(Of T)) As IEnumerable(Of T) Implements ITestCaseOrderer.OrderTestCases
        Return testCases.OrderBy(Function(c) c.TestMethod.Method.Name = "Close")
    End Function
End Class
