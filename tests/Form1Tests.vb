Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Each test drives Form1 by its buttons, as a person would, and reads its labels, its message
' boxes and the paper, which the printer's stand-in writes to standard output.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own Form1 and its own
    ''' writer to collect the paper.
    ''' </summary>
    Private ReadOnly form As New Form1()
    Private ReadOnly paper As New StringWriter()

    ''' <summary>
    ''' Both variables are cleared so that a value left by an earlier test can't reach GetPowerValue
    ''' or lay a card. Standard output is then redirected into paper before anything prints.
    ''' </summary>
    Public Sub New()
        Environment.SetEnvironmentVariable("BXL_POWER", Nothing)
        Environment.SetEnvironmentVariable("BXL_MSR", Nothing)
        Console.SetOut(paper)
        ' The form is shown because Button.PerformClick raises Click only when the button can be
        ' selected, and a hidden button can't be.
        form.Show()
    End Sub

    ''' <summary>
    ''' PrinterClose resets the stub's shared state (port opened, MSR ready mode, held card, IC
    ''' power), so the next test starts with a closed port. That state, the console and the
    ''' environment are process-wide, which is why the assembly disables parallel tests.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        BxlPrint.PrinterClose()
        form.Dispose()
    End Sub

    ''' <summary>
    ''' These three lines become tracks 1 to 3 when the stub reads the card file.
    ''' </summary>
    Private Shared ReadOnly Tracks() As String = {"%B4000123412341234^TEST/CARD^2912?", ";4000123412341234=2912?", ";0123456789?"}

    ''' <summary>
    ''' These are the twelve buttons that must be disabled until a port opens. BtnOpenPort,
    ''' BtnClosePort, BtnExit and the IC buttons are not among them.
    ''' </summary>
    Private Shared Function DeviceButtons(ByVal shown As Form1) As Button()
        Return {shown.BtnSampleprint, shown.BtnBmpPrint, shown.BtnBarcode, shown.Button1, shown.BtnStatus, shown.BtnProperty,
                shown.Button4, shown.BtnMSRStart, shown.BtnMSRcancel, shown.Button2, shown.Button3, shown.Button5}
    End Function

    ' Runs the action while a timer closes each message box it shows, and returns their texts.
    Private Shared Function Messages(ByVal action As Action) As String()
        Dim texts As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread, and it goes on ticking inside a message
        ' box's modal loop. That lets it close the box while action is still blocked.
        Dim closer As New Timer() With {.Interval = 20}
        AddHandler closer.Tick,
            Sub()
                ' Boxes are matched by type name and their text is read from a non-public field.
                ' The snapshot made by ToArray keeps closing a box from changing OpenForms during
                ' the loop.
                For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToArray()
                    texts.Add(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box))
                    box.Close()
                Next
            End Sub
        closer.Start()
        action()
        ' The timer is disposed as soon as action returns, so only boxes shown during the action
        ' are counted.
        closer.Dispose()
        Return texts.ToArray()
    End Function

    Private Shared Function Click(ByVal button As Button) As String()
        Return Messages(AddressOf button.PerformClick)
    End Function

    ''' <summary>
    ''' Open uses whatever txtPort holds at that moment and requires that clicking Open shows no
    ''' message box.
    ''' </summary>
    Private Sub Open()
        Assert.Empty(Click(form.BtnOpenPort))
    End Sub

    ' Lays a card for the reader's next swipe in the file that BXL_MSR names.
    Private Shared Function Swipe() As String
        ' A fresh file name on each call keeps one test from reading a card file left by another.
        ' The stub deletes the file once it reads it.
        Dim card As String = Path.Combine(Path.GetTempPath(), "bxl-msr-" & Guid.NewGuid().ToString() & ".txt")
        File.WriteAllLines(card, Tracks)
        Environment.SetEnvironmentVariable("BXL_MSR", card)
        Return card
    End Function

    ' The labels show every byte that the form decodes, the unfilled ones as NUL characters.
    Private Sub AssertTracks(ByVal ParamArray expected() As String)
        ' TrimEnd removes the NUL padding left in each byte buffer before the three labels are
        ' compared in order.
        Assert.Equal(expected, {form.LblTrack1, form.LblTrack2, form.LblTrack3}.Select(Function(l) l.Text.TrimEnd(ChrW(0))))
    End Sub

    <Fact>
    Public Sub MainShowsForm1WithTheDeviceButtonsDisabled()
        Dim shown As Form1 = Nothing
        ' anyEnabled starts True, so the test fails if the tick never found the form that Main
        ' shows.
        Dim anyEnabled As Boolean = True
        Dim closer As New Timer() With {.Interval = 100}
        AddHandler closer.Tick,
            Sub()
                ' The fixture's own form is excluded, so only a Form1 that Main itself shows
                ' counts. The tick records its buttons, stops itself and closes that form.
                shown = Application.OpenForms.OfType(Of Form1)().FirstOrDefault(Function(f) f IsNot form)
                If shown Is Nothing Then Return
                anyEnabled = DeviceButtons(shown).Any(Function(b) b.Enabled)
                closer.Stop()
                shown.Close()
            End Sub
        closer.Start()

        Assert.Empty(Messages(AddressOf Form1.Main))
        Assert.NotNull(shown)
        Assert.False(anyEnabled)
    End Sub

    <Fact>
    Public Sub OpenportEnablesTheDeviceButtonsOnlyForAValidPort()
        ' An empty port splits into one part, so PrinterOpen returns ErrArgument. "COM6:19200" has
        ' a name and a positive baud, so it is accepted.
        form.txtPort.Text = ""
        Assert.Equal({"Open Error!"}, Click(form.BtnOpenPort))
        Assert.All(DeviceButtons(form), Sub(b) Assert.False(b.Enabled))

        form.txtPort.Text = "COM6:19200"
        Open()
        Assert.All(DeviceButtons(form), Sub(b) Assert.True(b.Enabled))
    End Sub

    <Fact>
    Public Sub StatusAfterClosePortShowsPrinterIsError()
        Open()
        Assert.Empty(Click(form.BtnClosePort))
        ' After the port closes, the stub's Status returns ErrNotOpened (-1). Paper returns before
        ' writing, so sample printing leaves the paper empty.
        Assert.Equal({"Printer is Error"}, Click(form.BtnStatus))
        Assert.Empty(Click(form.BtnSampleprint))
        Assert.Equal("", paper.ToString())
    End Sub

    <Fact>
    Public Sub FeedTestFeedsTenLines()
        Open()
        Click(form.BtnSampleprint)
        Assert.Equal(New String(ChrW(10), 10), paper.ToString())
    End Sub

    <Fact>
    Public Sub BmpPrintPrintsTheLogoOrShowsAnError()
        Open()
        ' The picture is 600 by 200. Printed at width 300, its height is Math.Round(300 * 200 /
        ' 600) = 100, giving 300x100.
        Directory.CreateDirectory("/SD Card")
        Using picture As New Bitmap(600, 200)
            picture.Save("/SD Card/logo.bmp", Imaging.ImageFormat.Bmp)
        End Using
        Assert.Empty(Click(form.BtnBmpPrint))
        Assert.Equal("[bitmap \SD Card\logo.bmp 300x100]" & vbLf, paper.ToString())

        File.Delete("/SD Card/logo.bmp")
        ' With the file gone, the FileStream throws FileNotFoundException, which is an
        ' IOException. The stub then returns ErrFile.
        Assert.Equal({"Error PrintBitmap"}, Click(form.BtnBmpPrint))
    End Sub

    <Fact>
    Public Sub BarcodePrintsItsData()
        Open()
        Click(form.BtnBarcode)
        Assert.Equal("[barcode 101: 123456789012]" & vbLf, paper.ToString())
    End Sub

    <Fact>
    Public Sub PrintTextPrintsTheSampleReceipt()
        Open()
        Click(form.Button1)
        Dim receipt As String = paper.ToString()
        ' StartsWith and EndsWith pin the first and last lines and the five closing line feeds.
        ' Contains checks the middle lines together with their padding.
        Assert.StartsWith("Receipt" & vbLf & vbLf & "------------------------------" & vbLf, receipt)
        Assert.Contains(" Total                    $8.0" & vbLf, receipt)
        Assert.Contains("한글 테스트               $0.0" & vbLf, receipt)
        Assert.EndsWith("TestBBBCCCDDD" & vbLf & New String(ChrW(10), 5), receipt)
    End Sub

    <Fact>
    Public Sub StatusShowsNormalLowPowerOrMsrMode()
        Open()
        Assert.Equal({"Printer status is Normal"}, Click(form.BtnStatus))

        ' The stub returns BXL_POWER as the power value. The test expects 3 to be reported as low
        ' and 2 not to be.
        Environment.SetEnvironmentVariable("BXL_POWER", "3")
        Assert.Equal({"Printer power is low!"}, Click(form.BtnStatus))

        Environment.SetEnvironmentVariable("BXL_POWER", "2")
        ' MSR ready mode makes GetStat return 8, and the form shows that value as a status error.
        Click(form.BtnMSRStart)
        Assert.Equal({"Printer Status is Error : 8"}, Click(form.BtnStatus))
    End Sub

    <Fact>
    Public Sub PropertySetsBothCharacterSets()
        Open()
        Assert.Equal({"Success to set SetCharacterSet", "Success to set International CharacterSet"}, Click(form.BtnProperty))
    End Sub

    <Fact>
    Public Sub DirectIOGetsTheStatusByte()
        Open()
        ' The stub writes 12h as the answer to a DLE EOT request and returns 0.
        Assert.Equal({"Success"}, Click(form.Button4))
    End Sub

    <Fact>
    Public Sub NextPosMarksTheNextLabel()
        Open()
        Click(form.Button2)
        Assert.Equal("[next label]" & vbLf, paper.ToString())
    End Sub

    <Fact>
    Public Sub MsrCancelEndsTheReadAndDropsTheCard()
        Open()
        Click(form.BtnMSRStart)
        Assert.Equal("Ready MSR Mode...", form.LblTrack1.Text)
        Swipe()
        ' Button3 makes the stub read and delete the card file and hold the card.
        Click(form.Button3)

        ' The cancel drops the held card and leaves ready mode. The later full-track read
        ' therefore gets ErrNoCard (603), while the file is already gone.
        Click(form.BtnMSRcancel)
        Assert.Equal("Please 'MSRStart' Button", form.LblTrack1.Text)
        Click(form.Button5)
        Assert.Equal("Use MsrReadFullTrack : EMPTY DATA", form.LblTrack1.Text)
    End Sub

    <Fact>
    Public Sub MsrTimerPollsUntilACardIsSwiped()
        Open()
        ' The named file doesn't exist, so every poll gets ErrNoCard and the timer keeps running.
        Environment.SetEnvironmentVariable("BXL_MSR", Path.Combine(Path.GetTempPath(), "bxl-msr-none.txt"))
        form.CheckBox1.Checked = True
        Click(form.BtnMSRStart)
        Dim until As Date = Date.Now.AddSeconds(0.5)
        ' Half a second of DoEvents lets Timer1 tick several times without a card.
        Do While Date.Now < until
            Application.DoEvents()
        Loop
        Assert.True(form.Timer1.Enabled)
        Assert.Equal("Ready MSR Mode...", form.LblTrack1.Text)

        Dim card As String = Swipe()
        ' Once the card is laid, the next poll reads it. The test expects the timer to stop then,
        ' and waits up to ten seconds for that.
        until = Date.Now.AddSeconds(10)
        Do While form.Timer1.Enabled AndAlso Date.Now < until
            Application.DoEvents()
        Loop
        Assert.False(form.Timer1.Enabled)
        AssertTracks(Tracks)
        Assert.False(File.Exists(card))
    End Sub

    <Fact>
    Public Sub ReadButtonsShowTheSwipedCard()
        Open()
        Click(form.BtnMSRStart)
        Swipe()
        Click(form.Button3)
        AssertTracks(Tracks)

        ' The stub still holds the card from the read above, so the full-track read needs no
        ' second file. Its tracks, joined by spaces, are expected in the second label.
        Click(form.Button5)
        AssertTracks("Use MsrReadFullTrack", String.Join(" ", Tracks), Tracks(2))
    End Sub

    <Fact>
    Public Sub ExitClosesTheForm()
        Click(form.BtnExit)
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub IcButtonsPowerTheCardAndGetAChallenge()
        Open()
        Assert.Empty(Click(form.Button_IcOn))
        Assert.Equal({"IC Status : 0"}, Click(form.Button_IcGetStatus))
        ' The stub answers GET CHALLENGE with as many random bytes as the command's last byte asks
        ' for, followed by 90 00. The pattern expects eight such bytes in hyphenated hex.
        Assert.Matches("^([0-9A-F]{2}-){8}90-00$", Click(form.Button_IcApdu).Single())
        Assert.Empty(Click(form.Button_IcOff))
        Assert.Equal({"IC Status : 1"}, Click(form.Button_IcGetStatus))
    End Sub

    <Fact>
    Public Sub IcApduBeforeIcOnShowsAnError()
        Open()
        ' Without IcOn, the stub returns ErrIcNotPowered (-4).
        Assert.Equal({"Error IcApdu"}, Click(form.Button_IcApdu))
    End Sub

End Class
