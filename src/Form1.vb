''' <summary>
''' Runs a serial-port front end for a measuring device. It lists the ports and opens one, and from
''' then on two timers drive all traffic: Timer1 sends a fixed poll string, and Timer2 drains
''' received bytes into a hex text buffer and cuts framed records out of it. The first payload byte
''' of each record picks a decoder: model and serial text, instrument parameters, calibration data,
''' or a measurement that is appended to the grid. The decoders share the class fields, so later
''' records depend on earlier ones: measurements read pmp and CF set by parameter records, and the
''' calibration display relies on ModelType and on header frames received before it. Parameter and
''' calibration text fills the lblInfo labels from top to bottom, with ParaLine carrying the next
''' free row from ShowPara into Recv_Cal.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Holds the hex text of received bytes not yet consumed by a complete frame. It persists
    ''' across Timer2 ticks, so a frame that arrives split over several reads is still assembled.
    ''' </summary>
    Dim strRxd As String
    ''' <summary>
    ''' These are shared decode results. mode is the measurement type code 0–6, dot is the number of
    ''' decimal places applied to DP, and unit indexes the unit strings in Recv_Data. Measurement
    ''' and calibration frames both reuse the date/time fields. CF equal to 1 selects Celsius
    ''' display; any other value selects Fahrenheit.
    ''' </summary>
    Dim mode As Byte, dot As Byte, unit As Byte, yy As Byte, mt As Byte, dd As Byte, hh As Byte, mm As Byte, ss As Byte, HOLD_EN As Byte, CF As Byte, MTC As Byte
    ''' <summary>
    ''' All of these are Integer. SN counts the records in DataGridView1 and equals its row count,
    ''' which Recv_Data and btnExport_Click rely on. DP is the reading as a scaled integer, and NTC
    ''' is temperature in tenths of a degree. TS is a save interval in seconds, and DC(0) and DC(1)
    ''' hold the pH and conductivity calibration due codes.
    ''' </summary>
    Dim SN, DP, NTC, TS, BT, AC, DC(2) As Integer
    Dim ModelType, VersionNo, SerialNumber, CalDate(2), CalTime(2) As String
    Dim pH_buff As Byte, pH_dot As Byte, TFP As Byte, px As Byte, pcm As Byte
    ''' <summary>
    ''' Frames "1" to "5" fill pH_cal, pH_mV and pH_NTC per point, in slots 0–4. Frames "6" and "7"
    ''' fill pH_offset and pH_slope per segment, in slots 0–3.
    ''' </summary>
    Dim pH_cal(4), pH_mV(4), pH_NTC(4), pH_offset(3), pH_slope(3) As Single 'pH calibration data
    Dim Cond_sol As Byte, pc As Byte, Tref, TDS, TCC As Single, cx As Byte, ccm As Byte 'EC Parameter
    Dim Cond_NTC(3) As Single    'EC calibration data
    Dim pole_const(3) As Single
    Dim pmp, DO_res As Byte
    Dim DO_cal(1), DO_pc As Single
    Dim g As Graphics          '声明画图对象
    Dim myBrush1 As New SolidBrush(Color.Black)  '定义画刷对象，确定笔刷颜色
    Dim myFont1 As New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)  '定义1个Font,用于设置字体
    ''' <summary>
    ''' Form1_Load replaces this with an array of 20 labels. Indices 0–2 show model, version and
    ''' serial; parameter and calibration lines start at index 3.
    ''' </summary>
    Private lblInfo(10) As Label
    ''' <summary>
    ''' Next free index in lblInfo. ShowPara resets it to 3 and each written line advances it;
    ''' Recv_Cal uses its final value to decide which labels are visible.
    ''' </summary>
    Dim ParaLine As Byte
    ''' <summary>
    ''' Fills the port list and preselects the first port, then builds the label array and hides
    ''' every label. CF starts at 1 so temperatures show in Celsius until a parameter frame says
    ''' otherwise.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Ports() As String = System.IO.Ports.SerialPort.GetPortNames() ' 获取串口列表
        Dim Port As String
        Dim i As Byte
        For Each Port In Ports ' 填充 ComboBox
            ComboBox1.Items.Add(Port)
        Next
        ' The open button is enabled here only when at least one port was found.
        If ComboBox1.Items.Count > 0 Then  ' 串口总数大于 0 的时候
            ComboBox1.Text = ComboBox1.Items.Item(0) ' 默认显示第一个 COM
            btnOpenClose.Enabled = True
        End If

        SN = 0
        lblInfo = New Label() {lblList1, lblList2, lblList3, lblList4, lblList5, lblList6, lblList7, lblList8, lblList9, lblList10, lblList11, lblList12, lblList13, lblList14, lblList15, lblList16, lblList17, lblList18, lblList19, lblList20}

        For i = 0 To 19
            lblInfo(i).Visible = False
        Next
        CF = 1

    End Sub

    ''' <summary>
    ''' Rebuilds the port list. This button is disabled while a port is open, so the port in use
    ''' cannot be swapped.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Dim Ports() As String = System.IO.Ports.SerialPort.GetPortNames()
        Dim Port As String
        ComboBox1.Items.Clear()
        For Each Port In Ports ' 填充 ComboBox
            ComboBox1.Items.Add(Port)
        Next
        If ComboBox1.Items.Count > 0 Then  ' 串口总数大于 0 的时候
            ComboBox1.Text = ComboBox1.Items.Item(0) ' 默认显示第一个 COM
            btnOpenClose.Enabled = True
        End If
    End Sub

    Private Sub btnOpenClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenClose.Click
        ' The button caption doubles as the open/closed state, so these texts must match the
        ' captions set below.
        If btnOpenClose.Text = "Open" Then
            If ComboBox1.Text = "" Then
                MsgBox("")
            Else
                SerialPort1.PortName = ComboBox1.Text
                ' A port that is in use or gone leaves the buttons as they are.
                Try
                    SerialPort1.Open()
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Exit Sub
                End Try
                ' Runs only after a successful open. Timer1 starts polling the device and Timer2
                ' starts reading its replies.
                btnRefresh.Enabled = False
                btnSyncDT.Enabled = True
                btnOpenClose.Text = "Close"
                Timer1.Enabled = True
                Timer2.Enabled = True
            End If
        ElseIf btnOpenClose.Text = "Close" Then
            btnRefresh.Enabled = True
            btnSyncDT.Enabled = False
            btnOpenClose.Text = "Open"
            ' The timers stop before the port closes, because Timer2_Tick reads BytesToRead
            ' without checking IsOpen.
            Timer1.Enabled = False
            Timer2.Enabled = False
            SerialPort1.Close()
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If SerialPort1.IsOpen Then
            ' Sent on every tick while the port is open; replies are handled only by Timer2_Tick.
            SerialPort1.Write("&OK#")
        End If
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' Reads every byte available at this tick and appends each as two hex digits. After each
        ' byte it tries to extract one frame: a start byte 3C, a payload, then an end byte 3E. The
        ' payload goes to the decoder chosen by its first byte. Text up to and including the frame
        ' is dropped and the rest is kept for later.
        Dim Rxbyte As Integer
        Rxbyte = SerialPort1.BytesToRead
        ' rx is indexed 1 to Rxbyte; element 0 stays unused.
        Dim rx(Rxbyte) As Byte
        If Rxbyte > 0 Then
            For i As Integer = 1 To Rxbyte
                rx(i) = SerialPort1.ReadByte()
                ' Hex returns a single digit below 16, so the added zero keeps every byte two
                ' characters wide and keeps byte starts at odd positions.
                If rx(i) < &H10 Then strRxd = strRxd & "0"
                strRxd = strRxd & Hex(rx(i))
                ' A marker counts only where a byte starts, at an odd position of the hex text.
                Dim p1 As Integer = InStr(strRxd, "3C")
                ' Example: bytes A3 C1 give "A3C1", where "3C" is found at even position 2 and is
                ' skipped.
                While p1 Mod 2 = 0 And p1 > 0
                    p1 = InStr(p1 + 1, strRxd, "3C")
                End While
                If p1 > 0 Then
                    ' The end search starts 22 characters past the start marker, so the payload is
                    ' at least 20 hex characters. That covers the type, the subtype and four
                    ' 16-bit words, which the decoders read at positions 5, 9, 13 and 17.
                    Dim p2 As Integer = InStr(p1 + 22, strRxd, "3E")
                    While p2 Mod 2 = 0 And p2 > 0
                        p2 = InStr(p2 + 1, strRxd, "3E")
                    End While
                    If p2 > 0 Then
                        ' Example: p1 = 1 and p2 = 25 give x as characters 3 to 24, an 11-byte
                        ' payload.
                        Dim x As String = Mid(strRxd, p1 + 2, p2 - p1 - 2)
                        Dim y As Char = Chr(CInt("&H" & Mid(x, 1, 2)))

                        ' A type byte matching none of these letters is discarded along with its
                        ' frame.
                        If y = "S" Then Recv_ModelSn(x) Else If y = "P" Then Recv_Para(x) Else If y = "C" Then Recv_Cal(x) Else If y = "D" Then Recv_Data(x)
                        ' Starting at p2 + 2 with length Len − p2 − 1 reaches exactly the last
                        ' character, so only the text after the end marker remains.
                        strRxd = Mid(strRxd, p2 + 2, Len(strRxd) - p2 - 1) ':删除已处理的命令
                    End If
                End If
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Handles type "S" records. Subtype H carries eight characters of model and version text at
    ''' payload bytes 2–9, and subtype L carries the eight-character serial. Only L refreshes the
    ''' first three labels, so H must arrive first for the model and version to show.
    ''' </summary>
    Private Sub Recv_ModelSn(ByVal x As String)
        Dim c1 As Char = Chr(CInt("&H" & Mid(x, 3, 2)))
        Dim i As Byte
        Dim xx As String
        If c1 = "H" Then
            xx = ""
            For i = 0 To 7
                xx = xx & Chr(CInt("&H" & Mid(x, 5 + 2 * i, 2)))
            Next
            ' Example: "AB12X345" has X at position 5, giving model "AB12" and version "345".
            ' Without an X, the first six characters are the model and the last two the version.
            i = InStr(xx, "X")
            If i > 0 Then
                ModelType = Mid(xx, 1, i - 1)
                VersionNo = Mid(xx, i + 1, 8 - i)
            Else
                ModelType = Mid(xx, 1, 6)
                VersionNo = Mid(xx, 7, 2)
            End If
        ElseIf c1 = "L" Then
            xx = ""
            For i = 0 To 7
                xx = xx & Chr(CInt("&H" & Mid(x, 5 + 2 * i, 2)))
            Next
            SerialNumber = xx
            lblList1.Text = "Model: " & ModelType
            ' The version shows as its first two characters joined by a point: "345" becomes
            ' "3.4".
            lblList2.Text = "Version: " & Mid(VersionNo, 1, 1) & "." & Mid(VersionNo, 2, 1)
            lblList3.Text = "SerialNumber: " & SerialNumber
        End If
    End Sub

    ''' <summary>
    ''' Subtypes N and S decode a measurement and append a grid row. Subtype E adds three more
    ''' values to the latest row, and only while mode is 6.
    ''' </summary>
    Private Sub Recv_Data(ByVal x As String)

        Dim c1 As Char = Chr(CInt("&H" & Mid(x, 3, 2)))
        Dim i As Byte
        Dim j As Long
        Dim ix As Integer
        Dim xx As String
        If c1 = "N" Or c1 = "S" Then
            ' Val reads a four-digit "&H" literal as a signed 16-bit value, so words from 8000 hex
            ' up come back negative. Adding 65536 restores the 0–65535 range; every word below
            ' repeats this step.
            j = Val("&H" & Mid(x, 5, 4))
            If j < 0 Then j = j + 65536
            ' The first word packs mode in the top 4 bits, minutes in 6 bits and seconds in the
            ' low 6. Example: 2E1F = 11807 gives mode 2, remainder 3615, mm 56 and ss 31.
            mode = j \ 4096
            j = j Mod 4096
            mm = j \ 64 : ss = j Mod 64
            j = Val("&H" & Mid(x, 9, 4))
            If j < 0 Then j = j + 65536
            ' The second word packs the year from bit 9 up (shown as an offset from 2000), the
            ' month in bits 5–8 and the day in bits 0–4.
            yy = j \ 512
            j = j Mod 512
            mt = j \ 32 : dd = j Mod 32
            j = Val("&H" & Mid(x, 13, 4))
            If j < 0 Then j = j + 65536
            ' The third word packs the hour from bit 11 up, MTC in bit 10 and temperature in
            ' tenths in the low 10 bits. Example: 54FA = 21754 gives hh 10, MTC 1 and NTC 250,
            ' shown as 25.0 °C or 77.0 °F.
            hh = j \ 2048
            j = j Mod 2048
            MTC = j \ 1024
            NTC = j Mod 1024
            j = Val("&H" & Mid(x, 17, 4))
            If j < 0 Then j = j + 65536
            If mode = 1 Then
                ' DP is Integer, so the scaled result is rounded: 21234 gives 123.4, stored as 123
                ' and shown as "123 mV".
                DP = 0.1 * (j - 20000)
                dot = 0 : unit = 3
            ElseIf mode = 6 Then
                ' The mode 6 unit comes from pmp, as last set by a mode-6 parameter frame. Bits 11
                ' and up give the decimals and the low 11 bits the value.
                unit = pmp : dot = j \ 2048 : DP = j Mod 2048
            Else
                ' Three fixed-offset ranges use unit 2 ("pH") with 1, 2 or 3 decimals: 60123 gives
                ' "12.3", 50712 gives "7.12", and 34000 gives "7.000". Values from 25000 to 26999
                ' yield a negative DP.
                If j >= 59980 And j <= 60200 Then
                    DP = j - 60000 : dot = 1 : unit = 2
                ElseIf j >= 49800 And j <= 52000 Then
                    DP = j - 50000 : dot = 2 : unit = 2
                ElseIf j >= 25000 And j <= 47000 Then
                    DP = j - 27000 : dot = 3 : unit = 2
                Else
                    ' Here the top 3 bits pick the unit within the mode's group, bits 11–12 the
                    ' decimals and the low 11 bits the value. Example: mode 2 with 2C64 = 11364
                    ' gives i 1, dot 1, DP 1124 and unit 11, shown as "112.4 uS/cm".
                    i = j \ 8192 : j = j Mod 8192
                    dot = j \ 2048 : DP = j Mod 2048
                    If mode = 2 Then unit = i + 10 Else If mode = 3 Then unit = i + 4 Else If mode = 4 Then unit = i + 7 Else If mode = 5 Then unit = i + 12
                End If
            End If
            ' SN is incremented before the row is added, so the new row's index equals SN − 1; E
            ' subtype frames rely on that.
            SN = SN + 1
            ' This runs only for the first record after start-up or a clear.
            If SN = 1 Then Draw_Scale()
            btnExport.Enabled = True
            ix = DataGridView1.Rows.Add()
            DataGridView1.Rows(ix).Cells(0).Value = Format(SN, "0000")
            DataGridView1.Rows(ix).Cells(1).Value = "20" & Format(yy, "00") & "/" & Format(mt, "00") & "/" & Format(dd, "00")
            DataGridView1.Rows(ix).Cells(2).Value = hh & ":" & Format(mm, "00") & ":" & Format(ss, "00")
            ' Mode codes outside 0–6 leave the Mode cell empty.
            If mode = 0 Then xx = "pH" Else If mode = 1 Then xx = "mV" Else If mode = 2 Then xx = "Cond" Else If mode = 3 Then xx = "TDS" Else If mode = 4 Then xx = "SALT" Else If mode = 5 Then xx = "RES" Else If mode = 6 Then xx = "DO" Else xx = ""
            DataGridView1.Rows(ix).Cells(3).Value = xx
            ' For dot values 0–3, the decimal point moves left by that many places.
            If dot = 0 Then
                xx = Format(DP, "#0")
            ElseIf dot = 1 Then
                xx = Format(DP / 10, "#0.0")
            ElseIf dot = 2 Then
                xx = Format(DP / 100, "#0.00")
            ElseIf dot = 3 Then
                xx = Format(DP / 1000, "#0.000")
            End If
            xx = xx & " "
            ' The unit index maps to text across these four lines; indices 0, 1 and above 15 add
            ' no unit text.
            If unit = 2 Then xx = xx & "pH" Else If unit = 3 Then xx = xx & "mV" Else If unit = 4 Then xx = xx & "g/L" Else If unit = 5 Then xx = xx & "mg/L" Else If unit = 6 Then xx = xx & "ug/L"
            If unit = 7 Then xx = xx & "ppt" Else If unit = 8 Then xx = xx & "ppm" Else If unit = 9 Then xx = xx & "ppb"
            If unit = 10 Then xx = xx & "mS/cm" Else If unit = 11 Then xx = xx & "uS/cm" Else If unit = 12 Then xx = xx & "Ω·cm" Else If unit = 13 Then xx = xx & "KΩ·cm" Else If unit = 14 Then xx = xx & "MΩ·cm"
            If unit = 15 Then xx = xx & "%"
            DataGridView1.Rows(ix).Cells(4).Value = xx
            If CF = 1 Then
                DataGridView1.Rows(ix).Cells(5).Value = Format(NTC / 10, "#0.0") & " " & ChrW(176) & "C"
            Else
                ' NTC is in tenths of °C, so Fahrenheit is 1.8·(NTC/10)+32, which equals
                ' 0.18·NTC+32.
                DataGridView1.Rows(ix).Cells(5).Value = Format(0.18 * NTC + 32, "#0.0") & " " & ChrW(176) & "F"
            End If


        ElseIf c1 = "E" Then
            ' These values go into cells 6–8 of row SN − 1, the row added by the latest N/S
            ' record.
            If mode = 6 Then
                j = Val("&H" & Mid(x, 5, 4))
                If j < 0 Then j = j + 65536
                ' This uses the same split as the mode 6 main value, but any dot of 2 or more is
                ' shown with two decimals.
                unit = pmp : dot = j \ 2048 : DP = j Mod 2048
                If dot = 0 Then
                    xx = Format(DP, "#0")
                ElseIf dot = 1 Then
                    xx = Format(DP / 10, "#0.0")
                Else
                    xx = Format(DP / 100, "#0.00")
                End If
                DataGridView1.Rows(SN - 1).Cells(6).Value = xx & " %"
                j = Val("&H" & Mid(x, 9, 4))
                If j < 0 Then j = j + 65536
                ' The second word is shown raw with " ppt". The third is shown in tenths with "
                ' kPa": 1013 gives "101.3 kPa".
                DataGridView1.Rows(SN - 1).Cells(7).Value = j & " ppt"
                j = Val("&H" & Mid(x, 13, 4))
                If j < 0 Then j = j + 65536
                DataGridView1.Rows(SN - 1).Cells(8).Value = Format(j / 10, "#0.0") & " kPa"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles type "P" records. The subtype digit minus 30 hex becomes mode, for example "2" gives
    ''' 2. Each branch unpacks that mode's bit fields, and ShowPara then rewrites the labels.
    ''' </summary>
    Private Sub Recv_Para(ByVal x As String)
        Dim c1 As Char = Chr(CInt("&H" & Mid(x, 3, 2)))
        Dim j As Long
        mode = Asc(c1) - &H30
        If c1 = "0" Or c1 = "1" Then
            j = Val("&H" & Mid(x, 5, 4))
            If j < 0 Then j = j + 65536
            ' Example: 02D4 = 724 gives pH_buff 0, pH_dot 0, TFP 1 and DC(0) 212, shown as "Three
            ' Points" and "12Days".
            pH_buff = j \ 4096 : j = j Mod 4096
            pH_dot = j \ 1024 : j = j Mod 1024
            TFP = j \ 512 : DC(0) = j Mod 512
            j = Val("&H" & Mid(x, 9, 4))
            If j < 0 Then j = j + 65536
            TS = j
            j = Val("&H" & Mid(x, 13, 4))
            If j < 0 Then j = j + 65536
            ' CF comes from the high byte and HOLD_EN from bit 7; the lower bits are not read.
            CF = j \ 256 : j = j Mod 256
            HOLD_EN = j \ 128 : j = j Mod 128
        ElseIf c1 = "2" Or c1 = "3" Or c1 = "4" Or c1 = "5" Then
            j = Val("&H" & Mid(x, 5, 4))
            If j < 0 Then j = j + 65536
            ' Cond_sol is bit 15, pc is bits 13–14 (its values 0–3 pick the pole constant text in
            ' ShowPara), and TS is the low 13 bits.
            Cond_sol = j \ 32768 : j = j Mod 32768
            pc = j \ 8192 : TS = j Mod 8192
            j = Val("&H" & Mid(x, 9, 4))
            If j < 0 Then j = j + 65536
            ' DC(1) runs from bit 4 up, CF is bit 3 and HOLD_EN is bit 2.
            DC(1) = j \ 16 : j = j Mod 16
            CF = j \ 8 : j = j Mod 8
            HOLD_EN = j \ 4
            j = Val("&H" & Mid(x, 13, 4))
            If j < 0 Then j = j + 65536
            ' Example: 32065 gives Tref 250 × 0.1 = 25.0 and TDS 65 × 0.01 = 0.65. A fourth word
            ' of 6400 gives TCC 2.00.
            Tref = 0.1 * (j \ 128) : TDS = 0.01 * (j Mod 128)
            j = Val("&H" & Mid(x, 17, 4))
            If j < 0 Then j = j + 65536
            TCC = 0.01 * (j \ 32)
        ElseIf c1 = "6" Then
            j = Val("&H" & Mid(x, 5, 4))
            If j < 0 Then j = j + 65536
            ' The mode 6 word packs pmp from bit 9 up (Recv_Data uses it as the unit index),
            ' HOLD_EN in bit 8, CF in bit 7, BT in bits 5–6, DO_res in bits 3–4 and AC in the low
            ' 3.
            pmp = j \ 512 : j = j Mod 512
            HOLD_EN = j \ 256 : j = j Mod 256
            CF = j \ 128 : j = j Mod 128
            BT = j \ 32 : j = j Mod 32
            DO_res = j \ 8 : AC = j Mod 8
            j = Val("&H" & Mid(x, 9, 4))
            If j < 0 Then j = j + 65536
            TS = j
            j = Val("&H" & Mid(x, 13, 4))
            If j < 0 Then j = j + 65536
            ' The value is in thousandths: 1250 gives 1.25.
            DO_pc = 0.001 * j
        End If
        ' This rewrites the label texts but not their visibility. Labels are shown or hidden only
        ' when a calibration record passes through Recv_Cal.
        ShowPara()
    End Sub

    ''' <summary>
    ''' Writes the parameter lines for the current mode from lblInfo(3) onward and leaves ParaLine
    ''' at the next free label. Modes 1 and 6 get only the shared save-mode and HOLD lines. It reads
    ''' fields set by Recv_Para and ModelType from Recv_ModelSn.
    ''' </summary>
    Private Sub ShowPara()
        Dim i As Byte, j As Byte, xx As String
        ParaLine = 3
        If mode = 0 Then
            If pH_buff = 0 Then xx = "USA" Else If pH_buff = 1 Then xx = "NIST" Else xx = "CUS"
            lblInfo(ParaLine).Text = "pH buffer selection: " & xx : ParaLine = ParaLine + 1
            ' In the due code, a hundreds digit of 0 means "No", 1 means hours and anything else
            ' days; the last two digits are the count. Example: 212 gives "12Days".
            i = DC(0) \ 100 : j = DC(0) Mod 100
            If i = 0 Then xx = "No" Else If i = 1 Then xx = j & "Hours" Else xx = j & "Days"
            lblInfo(ParaLine).Text = "Due to calibration: " & xx : ParaLine = ParaLine + 1
            If TFP = 1 Then xx = "Three Points" Else xx = "Five Points"
            lblInfo(ParaLine).Text = "Calibration Points: " & xx : ParaLine = ParaLine + 1
        ElseIf mode = 1 Then
        ElseIf mode >= 2 And mode < 6 Then
            ' Only these three model texts get the calibration solution line, so for other models
            ' every later line sits one label higher.
            If ModelType = "PC820" Or ModelType = "PH820" Or ModelType = "CD820" Then
                If Cond_sol = 0 Then xx = "Standard" Else xx = "CUS"
                lblInfo(ParaLine).Text = "Calibration solution: " & xx : ParaLine = ParaLine + 1
            End If
            If pc = 0 Then xx = "10" Else If pc = 1 Then xx = "1.0" Else If pc = 2 Then xx = "0.1" Else xx = "0.01"
            lblInfo(ParaLine).Text = "Pole constant: " & xx : ParaLine = ParaLine + 1
            i = DC(1) \ 100 : j = DC(1) Mod 100
            If i = 0 Then xx = "No" Else If i = 1 Then xx = j & "Hours" Else xx = j & "Days"
            lblInfo(ParaLine).Text = "Due to calibration: " & xx : ParaLine = ParaLine + 1
            If CF = 1 Then
                xx = Format(Tref, "#0.0") & ChrW(176) & "C"
            Else
                ' Tref is held in °C.
                xx = Format(1.8 * Tref + 32, "#0.0") & ChrW(176) & "F"
            End If
            lblInfo(ParaLine).Text = "Tref: " & xx : ParaLine = ParaLine + 1
            lblInfo(ParaLine).Text = "Tcc: " & Format(TCC, "#0.00") & "%" : ParaLine = ParaLine + 1
            lblInfo(ParaLine).Text = "TDS Factor: " & Format(TDS, "#0.00") : ParaLine = ParaLine + 1
        ElseIf mode = 6 Then
        End If
        If TS > 0 Then
            ' TS seconds show as minutes and seconds: 90 gives "Timer(1:30)". A TS of 0 means
            ' manual saving.
            i = TS \ 60 : j = TS Mod 60
            lblInfo(ParaLine).Text = "Save mode: Timer(" & i & ":" & Format(j, "00") & ")"
        Else
            lblInfo(ParaLine).Text = "Save mode: Manual"
        End If
        ParaLine = ParaLine + 1
        If HOLD_EN = 0 Then
            lblInfo(ParaLine).Text = "HOLD function: OFF"
        Else
            lblInfo(ParaLine).Text = "HOLD function: ON"
        End If
        ParaLine = ParaLine + 1
    End Sub

    Private Sub Recv_Cal(ByVal x As String)
        ' Type "C" records rewrite the parameter lines first so that ParaLine points just below
        ' them. Each calibration frame therefore rebuilds the whole label list instead of
        ' appending after older calibration lines.
        ShowPara()
        Dim c1 As Char = Chr(CInt("&H" & Mid(x, 3, 2)))

        Dim i As Byte, j As Long, xx As String
        ' Decoding depends on ModelType, so it needs an earlier "S" record. For any other model
        ' nothing is stored, but parameters are still redrawn and visibility is still set.
        If ModelType = "PH400S" Or ModelType = "EC400S" Or ModelType = "PC400S" Or ModelType = "PH800" Or ModelType = "EC800" Or ModelType = "PC800" Or ModelType = "PH820" Or ModelType = "EC820" Or ModelType = "PC820" Then
            If c1 = "0" Then
                j = Val("&H" & Mid(x, 5, 4))
                If j < 0 Then j = j + 65536
                ' px selects how many buffer lines are shown further down, and pcm takes the low 5
                ' bits. In the time word below, the hour runs from bit 6 up and the minutes take
                ' the low 6 bits.
                px = j \ 32 : pcm = j Mod 32
                j = Val("&H" & Mid(x, 9, 4))
                If j < 0 Then j = j + 65536
                yy = j \ 512 : j = j Mod 512
                mt = j \ 32 : dd = j Mod 32
                CalDate(0) = "20" & Format(yy, "00") & "/" & Format(mt, "00") & "/" & Format(dd, "00")
                j = Val("&H" & Mid(x, 13, 4))
                If j < 0 Then j = j + 65536
                hh = j \ 64 : mm = j Mod 64
                CalTime(0) = hh & ":" & Format(mm, "00")
            ElseIf c1 >= "1" And c1 <= "5" Then
                ' The ASCII digit minus 49 maps "1" to "5" onto slots 0 to 4.
                i = Asc(c1) - 49
                j = Val("&H" & Mid(x, 5, 4))
                If j < 0 Then j = j + 65536
                pH_cal(i) = 0.01 * j
                j = Val("&H" & Mid(x, 9, 4))
                If j < 0 Then j = j + 65536
                ' Example: 11773 gives 177.3 mV and 10000 gives 0 mV. On the line above, a pH_cal
                ' word of 700 gives 7.00.
                pH_mV(i) = 0.1 * j - 1000
                j = Val("&H" & Mid(x, 13, 4))
                If j < 0 Then j = j + 65536
                pH_NTC(i) = 0.1 * j
            ElseIf c1 = "6" Or c1 = "7" Then
                ' "6" gives i 0 and fills slots 0 and 1; "7" gives i 1 and fills slots 2 and 3.
                ' Offsets are stored plus 100: 10050 gives 0.5 mV.
                i = Asc(c1) - 54
                j = Val("&H" & Mid(x, 5, 4))
                If j < 0 Then j = j + 65536
                pH_offset(2 * i) = 0.01 * j - 100
                j = Val("&H" & Mid(x, 9, 4))
                If j < 0 Then j = j + 65536
                pH_slope(2 * i) = 0.01 * j
                j = Val("&H" & Mid(x, 13, 4))
                If j < 0 Then j = j + 65536
                pH_offset(2 * i + 1) = 0.01 * j - 100
                j = Val("&H" & Mid(x, 17, 4))
                If j < 0 Then j = j + 65536
                pH_slope(2 * i + 1) = 0.01 * j
                ' Both "6" and "7" frames draw this block. Because Recv_Cal restarts from
                ' ShowPara, the "7" frame redraws the same block with all four segments. It uses
                ' px, CalDate(0) and pH_cal from frames received earlier.
                If px > 0 Then
                    lblInfo(ParaLine).Text = "The Last Cal. Date and Time:"
                    ParaLine = ParaLine + 1
                    If CF = 1 Then
                        xx = Format(pH_NTC(0), "#0.0") & ChrW(176) & "C"
                    Else
                        xx = Format(1.8 * pH_NTC(0) + 32, "#0.0") & ChrW(176) & "F"
                    End If
                    lblInfo(ParaLine).Text = "    " & CalDate(0) & "  " & CalTime(0) & "    " & xx
                    ParaLine = ParaLine + 1
                    If px = 1 Then
                        xx = "    Buffer: " & Format(pH_cal(0), "#0.00")
                        lblInfo(ParaLine).Text = xx & "    offset=" & Format(pH_offset(0), "#0.0") & "mV"
                        ParaLine = ParaLine + 1
                    End If
                    ' For px of 2 or more, line k pairs neighbouring points pH_cal(k−1) and
                    ' pH_cal(k) with the offset and slope of segment k−1. A px of 1 shows only the
                    ' first point and its offset.
                    If px >= 2 Then
                        lblInfo(ParaLine).Text = "    Buffer: " & Format(pH_cal(0), "#0.00") & "/" & Format(pH_cal(1), "#0.00")
                        ParaLine = ParaLine + 1
                        xx = "        offset=" & Format(pH_offset(0), "#0.0") & "mV"
                        lblInfo(ParaLine).Text = xx & "    slope=" & Format(pH_slope(0), "#0") & "%"
                        ParaLine = ParaLine + 1
                    End If
                    If px >= 3 Then
                        lblInfo(ParaLine).Text = "    Buffer: " & Format(pH_cal(1), "#0.00") & "/" & Format(pH_cal(2), "#0.00")
                        ParaLine = ParaLine + 1
                        xx = "        offset=" & Format(pH_offset(1), "#0.0") & "mV"
                        lblInfo(ParaLine).Text = xx & "    slope=" & Format(pH_slope(1), "#0") & "%"
                        ParaLine = ParaLine + 1
                    End If
                    If px >= 4 Then
                        lblInfo(ParaLine).Text = "    Buffer: " & Format(pH_cal(2), "#0.00") & "/" & Format(pH_cal(3), "#0.00")
                        ParaLine = ParaLine + 1
                        xx = "        offset=" & Format(pH_offset(2), "#0.0") & "mV"
                        lblInfo(ParaLine).Text = xx & "    slope=" & Format(pH_slope(2), "#0") & "%"
                        ParaLine = ParaLine + 1
                    End If
                    If px >= 5 Then
                        lblInfo(ParaLine).Text = "    Buffer: " & Format(pH_cal(3), "#0.00") & "/" & Format(pH_cal(4), "#0.00")
                        ParaLine = ParaLine + 1
                        xx = "        offset=" & Format(pH_offset(3), "#0.0") & "mV"
                        lblInfo(ParaLine).Text = xx & "    slope=" & Format(pH_slope(3), "#0") & "%"
                        ParaLine = ParaLine + 1
                    End If
                End If
            ElseIf c1 = "8" Then
                j = Val("&H" & Mid(x, 5, 4))
                If j < 0 Then j = j + 65536
                ' cx runs from bit 7 up, pc takes bits 4–6 and ccm the low 4 bits. This pc
                ' overwrites the value from the parameter record and indexes Cond_NTC.
                cx = j \ 128 : j = j Mod 128
                pc = j \ 16 : ccm = j Mod 16
                j = Val("&H" & Mid(x, 9, 4))
                If j < 0 Then j = j + 65536
                yy = j \ 512 : j = j Mod 512
                mt = j \ 32 : dd = j Mod 32
                CalDate(1) = "20" & Format(yy, "00") & "/" & Format(mt, "00") & "/" & Format(dd, "00")
                j = Val("&H" & Mid(x, 13, 4))
                If j < 0 Then j = j + 65536
                hh = j \ 64 : mm = j Mod 64
                CalTime(1) = hh & ":" & Format(mm, "00")
                j = Val("&H" & Mid(x, 17, 4))
                If j < 0 Then j = j + 65536
                ' The temperature goes into slot pc and is read back under the same pc when a "9"
                ' frame is displayed.
                Cond_NTC(pc) = 0.1 * j
            ElseIf c1 = "9" Then
                j = Val("&H" & Mid(x, 5, 4))
                If j < 0 Then j = j + 65536
                ' The four constants are in thousandths, so 1000 gives 1.00. They are shown in
                ' order against the fixed range labels.
                pole_const(0) = 0.001 * j
                j = Val("&H" & Mid(x, 9, 4))
                If j < 0 Then j = j + 65536
                pole_const(1) = 0.001 * j
                j = Val("&H" & Mid(x, 13, 4))
                If j < 0 Then j = j + 65536
                pole_const(2) = 0.001 * j
                j = Val("&H" & Mid(x, 17, 4))
                If j < 0 Then j = j + 65536
                pole_const(3) = 0.001 * j
                ' As with pH, this block uses cx, the date and the time from an "8" frame received
                ' earlier.
                If cx > 0 Then
                    lblInfo(ParaLine).Text = "The Last Cal. Date and Time:"
                    ParaLine = ParaLine + 1
                    If CF = 1 Then
                        xx = Format(Cond_NTC(pc), "#0.0") & ChrW(176) & "C"
                    Else
                        xx = Format(1.8 * Cond_NTC(pc) + 32, "#0.0") & ChrW(176) & "F"
                    End If
                    lblInfo(ParaLine).Text = "    " & CalDate(1) & "  " & CalTime(1) & "    " & xx
                    ParaLine = ParaLine + 1

                    lblInfo(ParaLine).Text = "    Range                Constant"
                    ParaLine = ParaLine + 1

                    lblInfo(ParaLine).Text = "    20-200mS         " & Format(pole_const(0), "#0.00")
                    ParaLine = ParaLine + 1

                    lblInfo(ParaLine).Text = "    2-20mS              " & Format(pole_const(1), "#0.00")
                    ParaLine = ParaLine + 1

                    lblInfo(ParaLine).Text = "    200-2000uS      " & Format(pole_const(2), "#0.00")
                    ParaLine = ParaLine + 1

                    lblInfo(ParaLine).Text = "    0-200uS             " & Format(pole_const(3), "#0.00")
                    ParaLine = ParaLine + 1

                End If
            End If
        ElseIf ModelType = "DO8500" Then
            ' For this model only subtype "0" is stored, as a date and a time. No calibration
            ' lines are added, so only the parameters are shown.
            If c1 = "0" Then
                j = Val("&H" & Mid(x, 5, 4))
                If j < 0 Then j = j + 65536
                yy = j \ 512 : j = j Mod 512
                mt = j \ 32 : dd = j Mod 32
                CalDate(2) = "20" & Format(yy, "00") & "/" & Format(mt, "00") & "/" & Format(dd, "00")
                j = Val("&H" & Mid(x, 9, 4))
                If j < 0 Then j = j + 65536
                hh = j \ 64 : mm = j Mod 64
                CalTime(2) = hh & ":" & Format(mm, "00")
            End If
        End If

        ' Labels below ParaLine are shown and the rest hidden, so a shorter redraw hides lines
        ' left from a longer earlier one.
        For i = 0 To ParaLine - 1
            lblInfo(i).Visible = True
        Next
        For i = ParaLine To 19
            lblInfo(i).Visible = False
        Next
    End Sub

    Private Sub Draw_Scale()

    End Sub

    ''' <summary>
    ''' Sends ten bytes: three fixed header bytes, then the PC's year minus 2000, month, day, hour,
    ''' minute and second, then a closing byte. DT has 11 elements, but only 0–9 are written.
    ''' </summary>
    Private Sub btnSyncDT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSyncDT.Click
        Dim DT(10) As Byte
        Dim dtNow As System.DateTime
        dtNow = Now()
        DT(0) = &H26
        DT(1) = &H44
        DT(2) = &H54
        DT(3) = dtNow.Date.Year - 2000
        DT(4) = dtNow.Date.Month
        DT(5) = dtNow.Date.Day
        DT(6) = dtNow.TimeOfDay.Hours
        DT(7) = dtNow.TimeOfDay.Minutes
        DT(8) = dtNow.TimeOfDay.Seconds
        DT(9) = &H23
        If SerialPort1.IsOpen Then SerialPort1.Write(DT, 0, 10)

    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ' Resetting SN together with the rows keeps each row index equal to its SN − 1, which E
        ' frames and the export loop rely on.
        DataGridView1.Rows.Clear()
        SN = 0
        btnExport.Enabled = False
    End Sub

    Private Sub btnDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownload.Click
        ' Sends a fixed command string; any reply frames pass through Timer2_Tick like polled
        ' data.
        If SerialPort1.IsOpen = True Then SerialPort1.Write("&WA#")
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        ' Drives Excel through late-bound COM automation. Row 1 gets headers and each record goes
        ' from row 2 on in SN order, with grid cells 0–8 mapped to columns 1–9.
        Dim AppExcel As Object = CreateObject("Excel.Application")
        Dim MyBook As Object
        MyBook = AppExcel.Workbooks.Add
        Dim MySheet As Object
        MySheet = MyBook.Worksheets(1)
        MySheet = AppExcel.Worksheets("sheet1")
        Dim i As Integer
        ' All writes go through AppExcel.Cells, the active sheet of the new workbook, not through
        ' MySheet.
        AppExcel.Cells(1, 1) = "SN"
        AppExcel.Cells(1, 2) = "Date"
        AppExcel.Cells(1, 3) = "Time"
        AppExcel.Cells(1, 4) = "Mode"
        AppExcel.Cells(1, 5) = "Value1"
        AppExcel.Cells(1, 6) = "Value2"
        AppExcel.Cells(1, 7) = "Value3"
        AppExcel.Cells(1, 8) = "Value4"
        AppExcel.Cells(1, 9) = "Value5"
        For i = 0 To SN - 1
            AppExcel.Cells(i + 2, 1) = DataGridView1.Rows(i).Cells(0).Value
            AppExcel.Cells(i + 2, 2) = DataGridView1.Rows(i).Cells(1).Value
            AppExcel.Cells(i + 2, 3) = DataGridView1.Rows(i).Cells(2).Value
            AppExcel.Cells(i + 2, 4) = DataGridView1.Rows(i).Cells(3).Value
            AppExcel.Cells(i + 2, 5) = DataGridView1.Rows(i).Cells(4).Value
            AppExcel.Cells(i + 2, 6) = DataGridView1.Rows(i).Cells(5).Value
            AppExcel.Cells(i + 2, 7) = DataGridView1.Rows(i).Cells(6).Value
            AppExcel.Cells(i + 2, 8) = DataGridView1.Rows(i).Cells(7).Value
            AppExcel.Cells(i + 2, 9) = DataGridView1.Rows(i).Cells(8).Value
        Next
        ' The workbook is left open and unsaved in a visible Excel window.
        AppExcel.Visible = True
    End Sub
End Class
