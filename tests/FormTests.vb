' Each test shows a fresh Form1, opens its port on a pseudo-terminal that plays the meter, sends the
' meter's frames and pumps the form's messages until the result shows. The tests share the display,
' so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives Form1 end to end through a pseudo-terminal that plays the meter. Each test types the link
''' path and clicks Open, then writes frames in hex to the master end, while everything the form
''' sends back collects in received. WaitFor pumps messages, gathers the meter's bytes and polls a
''' condition, so the form's handlers run on the test thread between checks. Rows and Labels flatten
''' the grid and the visible list labels into strings that the asserts compare whole. xUnit builds a
''' new instance for each test and disposes it afterwards, so the form and the terminal are never
''' shared.
''' </summary>
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' Every test links this same path again; tests cannot run at once, so Dispose removes the link
    ''' before the next test creates it.
    ''' </summary>
    Private ReadOnly meter As New Meter.PseudoTerminal("/dev/ttyUSB90")
    Private ReadOnly form As New PCLink.Form1()
    ' What the program has sent to the meter, a character a byte.
    Private received As String = ""

    ' Model PH800, version 1.2 ("PH800X12"), and serial number A1234567.
    Private Const PH800 As String = "3C534850483830305831323E"
    Private Const Serial As String = "3C534C41313233343536373E"
    ' USA buffers, calibration due in 30 days, three points; manual saving; Celsius, HOLD off.
    Private Const PHParameters As String = "3C503002E60000010000003E"
    ' Two pH points on 2026/12/01 9:30 at 25.0 C: 7.00 and 4.01, offset -3.2 mV, slope 98.2 %.
    Private Const PHCalibration As String = "3C433000433581025E00003E" & "3C433102BC26F000FA00003E" & "3C433201912DB500FB00003E" & "3C433625D0265C271027103E" & "3C433727102710271027103E"

    ''' <summary>
    ''' PerformClick only clicks a button that can be selected, and that needs the form to be shown.
    ''' </summary>
    Public Sub New()
        form.Show()
    End Sub

    ''' <summary>
    ''' The form is disposed first; then the meter unlinks the path and closes both ends of the
    ''' terminal.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        meter.Dispose()
    End Sub

    ''' <summary>
    ''' The path is typed into the combo box rather than picked from its items, so Open works on a
    ''' port that Refresh never listed.
    ''' </summary>
    Private Sub OpenPort()
        form.ComboBox1.Text = meter.LinkPath
        form.btnOpenClose.PerformClick()
    End Sub

    ''' <summary>
    ''' Two hex digits make one byte, so "3C53" gives &amp;H3C and &amp;H53. Integer division drops
    ''' an odd last digit.
    ''' </summary>
    Private Sub Send(ByVal hex As String)
        meter.Write(Enumerable.Range(0, hex.Length \ 2).Select(Function(i) Convert.ToByte(hex.Substring(2 * i, 2), 16)).ToArray())
    End Sub

    ' A reading frame: type "D", subtype "N", and the four words in hex.
    Private Shared Function Reading(ByVal words As String) As String
        ' The words are eight bytes, so every reading frame is twelve bytes long, the same length
        ' as the other frames here.
        Return "3C444E" & words & "3E"
    End Function

    ' Pumps the form's messages until the condition holds or five seconds have passed.
    Private Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        ' The deadline turns a condition that never holds into False, so Assert.True fails instead
        ' of the test hanging.
        Dim deadline As Date = Now.AddSeconds(5)
        Do
            ' The form's timer ticks and anything its handlers post run only while this pumps the
            ' queue.
            Application.DoEvents()
            ' Read returns an empty array when nothing has arrived. Latin-1 maps each byte to the
            ' character with the same code, so the binary bytes after "&DT" survive and string
            ' positions equal byte offsets.
            received &= Encoding.GetEncoding(28591).GetString(meter.Read())
            If condition() Then Return True
            Thread.Sleep(10)
        Loop While Now < deadline
        Return False
    End Function

    Private Function Rows() As String()
        ' The grid's new-row placeholder is skipped. Empty cells join as empty strings, which
        ' gives the trailing "|||" in the expected rows.
        Return form.DataGridView1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) Convert.ToString(c.Value)))).ToArray()
    End Function

    Private Function Labels() As String()
        ' The visible labels are kept in numbered order, so the position of a text in the result
        ' depends on how many earlier labels are shown.
        Return Enumerable.Range(1, 20).Select(Function(i) form.Controls("lblList" & i)).Where(Function(l) l.Visible).Select(Function(l) l.Text).ToArray()
    End Function

    <Fact> Public Sub RefreshListsAPortThatAppearsAndEnablesOpen()
        ' The button starts disabled, so the last assert shows that Refresh enabled it.
        form.btnOpenClose.Enabled = False
        Using other As New Meter.PseudoTerminal("/dev/ttyUSB91")
            ' The second terminal exists only during the click; its path stays in the combo box
            ' after the Using block unlinks it.
            form.btnRefresh.PerformClick()
        End Using
        Assert.Contains("/dev/ttyUSB91", form.ComboBox1.Items.Cast(Of String))
        Assert.True(form.btnOpenClose.Enabled)
    End Sub

    <Fact> Public Sub OpenPollsTheMeterEverySecondAndCloseStops()
        ' A port that is gone: Open shows a message, which the timer closes, and changes nothing.
        form.ComboBox1.Text = "/dev/ttyUSB92"
        Dim messages As Integer = 0
        ' The message box is modal, so PerformClick returns only after it closes. This timer ticks
        ' inside the box's loop and closes any open form other than the main one; the count proves
        ' exactly one box appeared.
        Using closer As New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
            AddHandler closer.Tick, Sub()
                                        Dim box As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f IsNot form)
                                        If box IsNot Nothing Then messages += 1 : box.Close()
                                    End Sub
            form.btnOpenClose.PerformClick()
        End Using
        Assert.Equal(1, messages)
        Assert.Equal("Open", form.btnOpenClose.Text)
        Assert.False(form.btnSyncDT.Enabled)
        OpenPort()
        Assert.True(form.btnSyncDT.Enabled)
        Assert.False(form.btnRefresh.Enabled)
        Dim opened As Date = Now
        ' Exact equality also proves that nothing but two polls was sent. With one poll a second,
        ' the second poll arrives about two seconds after opening, inside the 1.5 to 4 second
        ' range.
        Assert.True(WaitFor(Function() received = "&OK#&OK#"))
        Assert.InRange((Now - opened).TotalSeconds, 1.5, 4)
        form.btnOpenClose.PerformClick()
        Assert.False(form.SerialPort1.IsOpen)
        Assert.False(form.btnSyncDT.Enabled)
        Assert.True(form.btnRefresh.Enabled)
        Assert.Equal("Open", form.btnOpenClose.Text)
    End Sub

    <Fact> Public Sub ModelAndSerialFillTheirLabels()
        OpenPort()
        Send(PH800 & Serial)
        ' The serial label is filled by the last frame sent, so once it is set the model and
        ' version labels are already final.
        Assert.True(WaitFor(Function() form.lblList3.Text = "SerialNumber: A1234567"))
        Assert.Equal("Model: PH800", form.lblList1.Text)
        Assert.Equal("Version: 1.2", form.lblList2.Text)
        ' Without an X the first six characters are the model: "DO850031".
        Send("3C5348444F3835303033313E" & Serial)
        Assert.True(WaitFor(Function() form.lblList1.Text = "Model: DO8500"))
        Assert.Equal("Version: 3.1", form.lblList2.Text)
    End Sub

    <Fact> Public Sub ParameterFrameFillsTheParameterLines()
        OpenPort()
        Send(PHParameters)
        ' HOLD is the last parameter line, so the four lines before it are complete once it shows.
        Assert.True(WaitFor(Function() form.lblList8.Text = "HOLD function: OFF"))
        Assert.Equal({"pH buffer selection: USA", "Due to calibration: 30Days", "Calibration Points: Three Points", "Save mode: Manual"},
                     {form.lblList4.Text, form.lblList5.Text, form.lblList6.Text, form.lblList7.Text})
    End Sub

    <Fact> Public Sub CalibrationFramesShowTheSummaryOnUsedLabelsOnly()
        OpenPort()
        Send(PH800 & Serial & PHParameters & PHCalibration)
        ' The eight lines from model, serial and parameters come first, then four summary lines;
        ' Skip(8) leaves only the summary.
        Assert.True(WaitFor(Function() Labels().Length = 12))
        Assert.Equal({"The Last Cal. Date and Time:", "    2026/12/01  9:30    25.0" & ChrW(176) & "C", "    Buffer: 7.00/4.01", "        offset=-3.2mV    slope=98%"}, Labels().Skip(8))
    End Sub

    <Fact> Public Sub DownloadAsksForReadingsAndShowsThemAsRows()
        OpenPort()
        form.btnDownload.PerformClick()
        ' Readings are sent only after "&WA#" arrives, so the download request is already out when
        ' they come in.
        Assert.True(WaitFor(Function() received.Contains("&WA#")))
        ' pH 7.02 at 24.8 C, then 123 mV at 24.9 C, both on 2026/12/14.
        Send(Reading("03DE358E50F8C60E") & Reading("1400358E50F952EE"))
        Assert.True(WaitFor(Function() Rows().Length = 2))
        Assert.Equal({"0001|2026/12/14|10:15:30|pH|7.02 pH|24.8 °C|||", "0002|2026/12/14|10:16:00|mV|123 mV|24.9 °C|||"}, Rows())
    End Sub

    <Fact> Public Sub SyncTimeSendsTheCurrentDateAndTime()
        OpenPort()
        form.btnSyncDT.PerformClick()
        ' Ten bytes from "&DT" are needed: the three command characters, six binary bytes and "#".
        ' Bytes 3 to 8 are the year minus 2000, month, day, hour, minute and second.
        Assert.True(WaitFor(Function() received.Contains("&DT") AndAlso received.Length - received.IndexOf("&DT") >= 10))
        Dim b As Byte() = Encoding.GetEncoding(28591).GetBytes(received.Substring(received.IndexOf("&DT"), 10))
        Assert.Equal(AscW("#"c), CInt(b(9)))
        ' Up to five seconds may pass between the click and this check.
        Assert.InRange((Now - New Date(2000 + b(3), b(4), b(5), b(6), b(7), b(8))).TotalSeconds, 0, 5)
    End Sub

    <Fact> Public Sub ClearEmptiesTheGridAndRestartsNumberingAndExport()
        OpenPort()
        Send(Reading("03DE358E50F8C60E") & Reading("1400358E50F952EE"))
        Assert.True(WaitFor(Function() Rows().Length = 2))
        form.btnClear.PerformClick()
        ' Clear takes effect within the click itself, so no wait is needed here.
        Assert.Empty(Rows())
        Assert.False(form.btnExport.Enabled)
        Send(Reading("1400358E50F952EE"))
        Assert.True(WaitFor(Function() Rows().Length = 1))
        ' Numbering starts again from 0001 after Clear, not from 0003.
        Assert.StartsWith("0001|", Rows()(0))
        Assert.True(form.btnExport.Enabled)
    End Sub

    <Fact> Public Sub ExportPrintsTheHeaderAndTheRows()
        OpenPort()
        Send(Reading("03DE358E50F8C60E"))
        Assert.True(WaitFor(Function() Rows().Length = 1))
        Dim printed As New StringWriter()
        Dim standardOutput As TextWriter = Console.Out
        Console.SetOut(printed)
        Try
            form.btnExport.PerformClick()
        Finally
            ' Standard output is restored even if the click throws, so later tests are unaffected.
            Console.SetOut(standardOutput)
        End Try
        Dim lines As String() = {"SN|Date|Time|Mode|Value1|Value2|Value3|Value4|Value5", "0001|2026/12/14|10:15:30|pH|7.02 pH|24.8 °C|||"}
        ' Each line is tab separated and ends with a newline, with the header first and then one
        ' line per row.
        Assert.Equal(String.Concat(lines.Select(Function(l) l.Replace("|", vbTab) & Environment.NewLine)), printed.ToString())
    End Sub

    <Fact> Public Sub ExitClosesTheForm()
        OpenPort()
        form.btnExit.PerformClick()
        ' The form may close after the click returns, so the test waits for disposal.
        Assert.True(WaitFor(Function() form.IsDisposed))
    End Sub

    <Fact> Public Sub FramesAreFoundAcrossAndWithinReads()
        OpenPort()
        Dim frames As String = PH800 & Serial
        ' Ten hex digits are five bytes, less than a frame. Waiting until the port buffer is empty
        ' means the program has read this part before the rest arrives.
        Send(frames.Substring(0, 10))
        Assert.True(WaitFor(Function() form.SerialPort1.BytesToRead = 0))
        Send(frames.Substring(10))
        Assert.True(WaitFor(Function() form.lblList3.Text = "SerialNumber: A1234567"))
        Assert.Equal("Model: PH800", form.lblList1.Text)
        ' The end of a reading, as when the port opens mid-frame: its bytes 03 C6 hold "3C" across a byte.
        Send("03C60E3E" & Reading("03DE358E50F8C60E"))
        ' Exactly one row shows that the tail neither becomes a row nor hides the frame that
        ' follows it.
        Assert.True(WaitFor(Function() Rows().Length = 1))
    End Sub

    <Fact> Public Sub PHRangesComeBeforeThePackedFormAndHighWordsStayPositive()
        OpenPort()
        ' At 17:00, so the time word is &H8000 or more, as are the two pH words.
        Send(Reading("0000358E88FAEAA6") & Reading("0000358E88FA84D0") & Reading("2000358E88FA2BE8"))
        Assert.True(WaitFor(Function() Rows().Length = 3))
        Assert.Equal({"0001|2026/12/14|17:00:00|pH|7.0 pH|25.0 °C|||", "0002|2026/12/14|17:00:00|pH|7.000 pH|25.0 °C|||", "0003|2026/12/14|17:00:00|Cond|100.0 uS/cm|25.0 °C|||"}, Rows())
    End Sub

    <Fact> Public Sub ReadingsAreInFahrenheitAfterAParameterFrameWithCelsiusOff()
        OpenPort()
        Send("3C503002E60000000000003E" & Reading("0000358E50FDC60E"))
        Assert.True(WaitFor(Function() Rows().Length = 1))
        Assert.Contains("|77.5 °F|", Rows()(0))
    End Sub

    <Fact> Public Sub DissolvedOxygenReadingTakesItsUnitFromParametersAndItsEFrame()
        OpenPort()
        ' P6: mg/L, Celsius. Then 8.26 mg/L, and the E frame: 95.2 %, 35 ppt, 101.3 kPa.
        Send("3C50360A800000000000003E" & Reading("6000358E50FA133A") & "3C44450BB8002303F500003E")
        ' The test also waits for "kPa" because the E frame fills the last three columns after the
        ' row already exists.
        Assert.True(WaitFor(Function() Rows().Length = 1 AndAlso Rows()(0).EndsWith("kPa")))
        Assert.Equal("0001|2026/12/14|10:00:00|DO|8.26 mg/L|25.0 °C|95.2 %|35 ppt|101.3 kPa", Rows()(0))
    End Sub

    <Fact> Public Sub ConductivityCalibrationShowsThePoleConstants()
        OpenPort()
        ' PC800; P2: pole constant 1.0, Tref 25.0, TDS factor 0.50, Tcc 2.00; C8, C9: four constants.
        Send("3C534850433830305831323E" & Serial & "3C5032200000087D3219003E" & "3C433800903581025E00FA3E" & "3C433903D403EA03DE03F23E")
        ' Skip(3) drops the model, version and serial lines, leaving fourteen parameter and
        ' calibration lines.
        Assert.True(WaitFor(Function() Labels().Length = 17))
        Assert.Equal({"Pole constant: 1.0", "Due to calibration: No", "Tref: 25.0" & ChrW(176) & "C", "Tcc: 2.00%", "TDS Factor: 0.50", "Save mode: Manual", "HOLD function: OFF",
                      "The Last Cal. Date and Time:", "    2026/12/01  9:30    25.0" & ChrW(176) & "C", "    Range                Constant",
                      "    20-200mS         0.98", "    2-20mS              1.00", "    200-2000uS      0.99", "    0-200uS             1.01"}, Labels().Skip(3))
    End Sub

    <Fact> Public Sub CalibrationFramesOfAnUnlistedModelShowNoSummary()
        OpenPort()
        ' Model "XY100", version 1.0.
        Send("3C534858593130305831303E" & Serial & PHParameters & PHCalibration)
        Assert.True(WaitFor(Function() Labels().Length > 3))
        ' Eight labels means the parameter lines are shown but no calibration summary is.
        Assert.Equal(8, Labels().Length)
        Assert.Equal("HOLD function: OFF", Labels().Last())
    End Sub
End Class
