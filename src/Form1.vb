''' <summary>
''' Sends text to a device on a serial port as a fixed 512-byte frame, each byte written as two
''' ASCII hex digits after an "S". A named mutex in the constructor stops a second copy of the
''' program from running. On load the form lists the serial ports and sets 9600 8N1, and picking a
''' port reopens it under that name. The speed list stores a byte in a shared field that the send
''' handler places in the frame header, after two length bytes. Text files are loaded into and saved
''' from the text box.
''' </summary>
Public Class Form1
    Private Shared mMutex As System.Threading.Mutex
    Private WithEvents serialPort As IO.Ports.SerialPort

    Public Sub New()
        Dim appOnlyInstance As Boolean
        serialPort = New IO.Ports.SerialPort()

        ' Создать именованный системный mutex
        mMutex = New System.Threading.Mutex(True, "STRLOAD", appOnlyInstance)
        If (Not appOnlyInstance) Then
            MessageBox.Show("Приложение уже запущено!", "ОШИБКА!!!")
            System.Diagnostics.Process.GetCurrentProcess.Kill()
        Else
            GC.KeepAlive(mMutex)
            InitializeComponent()
            sExePath = System.Reflection.Assembly.GetExecutingAssembly().Location
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim n As Integer
            For n = 0 To My.Computer.Ports.SerialPortNames.Count - 1
                cmbPort.Items.Add(My.Computer.Ports.SerialPortNames(n))
            Next

            With serialPort
                .BaudRate = 9600
                .Parity = IO.Ports.Parity.None
                .DataBits = 8
                .StopBits = IO.Ports.StopBits.One
                .Encoding = System.Text.Encoding.Default
            End With
            cmbPort.SelectedIndex = 0
            cmbSpeed.SelectedIndex = 0
        Catch ex As System.Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    Private Sub cmbPort_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPort.SelectedIndexChanged
        Try
            ' PortName cannot be changed while the port is open, so it is closed first. If Open
            ' fails, the label keeps the disconnected text.
            If serialPort.IsOpen Then
                serialPort.Close()
            End If

            lblStatusPorta.Text = "Порт отключен"
            serialPort.PortName = cmbPort.Text
            serialPort.Open()
            lblStatusPorta.Text = serialPort.PortName & " подключен"

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    Dim sExePath As String
    Dim L As Integer
    Dim comportnum As Byte
    Dim outByte, speed, e1, e2 As Byte
    Dim c, c1, c2 As Integer
    Dim r, r1 As Integer
    Dim d As Integer
    Dim TextString, Letter As String

    Private Sub btnLoadRunString_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoadRunString.Click
        Try
            btnLoadRunString.Enabled = False
            Button1.Enabled = False
            Button2.Enabled = False
            cmbPort.Enabled = False
            cmbSpeed.Enabled = False
            TextString = tbText.Text

            r = Len(TextString)
            If r = 0 Then
                TextString = "      ЭТО ДЕМО РЕЖИМ. ЗАГРУЗИТЕ СВОЙ ТЕКСТ!      "
                tbText.Text = TextString
                tbText.Refresh()
                r = Len(TextString)
                System.Threading.Thread.Sleep(1000)
            End If
            If cbUpper.Checked = True Then TextString = TextString.ToUpper()

            serialPort.Write("S") 'Передаём код очистки полей Set1 и Set2

            ' The split keeps e1 + e2 = r with e1 capped at 255. For example, r = 300 gives 255
            ' and 45, and r = 40 gives 40 and 0.
            If r <= 255 Then
                e1 = r
                e2 = 0
            End If
            If r > 255 Then
                e1 = 255
                e2 = r - 255
            End If

            ' Characters fill frame positions 4 to r1, after the three header bytes. Later
            ' positions up to 512 are sent as zero.
            r1 = r + 3


            For c = 1 To 512

                ' c / 5 is rounded when it is assigned to Integer, so it reaches 102 at c = 512,
                ' hence the cap.
                c2 = c / 5
                If c2 > 100 Then c2 = 100
                Me.Text = "  Идёт загрузка данных в строку......" & c2 & "%"
                If c = 1 Then outByte = e1      '.................ВВОД ДЛИНЫ СТРОКИ. 1-й БАЙТ - Старший
                If c = 2 Then outByte = e2      '.................ВВОД ДЛИНЫ СТРОКИ. 2-й БАЙТ - Младший
                If c = 3 Then outByte = speed   '.................ВВОД СКОРОСТИ ТЕКСТА.


                'ВВОД ЭЛЕМЕНТОВ СТРОКИ В ПУСТУЮ СТРОКУ ................................................................................
                If c > 3 And c <= r1 Then
                    c1 = c - 3
                    Letter = Mid(TextString, c1, 1)
                    outByte = Asc(Letter)
                End If
                If c > r1 Then outByte = 0

                ' For outByte = 200 (C8h), 200 And 240 = 192, and 192 / 16 = 12. 12 Or 48 = 60,
                ' which is above 57 ("9"), so adding 7 gives 67, "C". The low nibble, 8 Or 48, is
                ' 56, "8".
                d = outByte And 240 'И с 1111 0000
                d = CInt(d / 16)    'Теперь в MCS51 тупо сдвинуть направо на 4
                d = d Or 48         'Или с Hex 30 || это OR & "0"


                If d > 57 Then
                    d = d + 7
                End If
                serialPort.Write(Chr(d))  ' Отправляем старший 4-х битный символ в бинхекс


                d = outByte And 15 'И с 0000 1111

                d = d Or 48         'Или с Hex 30 || это OR & "0"

                If d > 57 Then
                    d = d + 7
                End If
                serialPort.Write(Chr(d))  ' Отправляем младший 4-х битный символ в бинхекс

                ' At 75 ms per byte, a full frame takes about 38 seconds. DoEvents lets the title
                ' progress repaint, and the controls disabled above keep clicks from starting
                ' another send meanwhile.
                System.Threading.Thread.Sleep(75)
                Application.DoEvents()
            Next
            Me.Text = "  Данные загружены!"
            System.Threading.Thread.Sleep(1000)

        Catch ex As System.Exception
            MsgBox(ex.ToString)
        Finally
            Me.Text = "  БEГУЩAЯ CTPOКA"
            btnLoadRunString.Enabled = True
            Button1.Enabled = True
            Button2.Enabled = True
            cmbPort.Enabled = True
            cmbSpeed.Enabled = True
        End Try

    End Sub


    Private Sub cmbSpeed_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSpeed.SelectedIndexChanged
        ' SelectedItem is converted implicitly to Byte, and that value is sent as the third header
        ' byte.
        speed = cmbSpeed.SelectedItem
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ofdText.InitialDirectory = Application.StartupPath & "\Data"
        ofdText.Filter = "Текстовые файлы(*.txt)|*.txt"
        If ofdText.ShowDialog = Windows.Forms.DialogResult.OK Then
            FileOpen(1, ofdText.FileName, OpenMode.Input)
            TextString = ""
            ' Lines are joined without separators, so a file saved by Button2_Click, one character
            ' per line, reads back as the original text. The text is then cut to MaxLength.
            Do While Not EOF(1)
                TextString += LineInput(1)
            Loop
            FileClose()
            tbText.Text = Mid(TextString, 1, tbText.MaxLength)
            tbText.Refresh()
        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        sfdText.InitialDirectory = Application.StartupPath & "\Data"
        sfdText.Filter = "Текстовые файлы(*.txt)|*.txt"
        If sfdText.ShowDialog = Windows.Forms.DialogResult.OK Then
            FileOpen(1, sfdText.FileName, OpenMode.Output)
            For i As Integer = 1 To tbText.TextLength Step 1
                PrintLine(1, Mid(tbText.Text, i, 1))
            Next
            FileClose()
        End If
    End Sub

    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closes the port opened by the port selection handler.
        serialPort.Close()
    End Sub
End Class
