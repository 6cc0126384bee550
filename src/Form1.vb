''' <summary>
''' A Windows Forms test panel that drives a receipt printer, its magnetic stripe reader and its IC
''' card reader through the shared BxlPrint calls, one button per feature. The constructor disables
''' the feature buttons, and they are enabled together only once BtnOpenPort_Click gets 0 from
''' PrinterOpen. BtnClosePort_Click does not disable them again. Stripe reads take one of three
''' routes: Timer1 polling after BtnMSRStart_Click, per-track reads in Button3_Click, or one
''' combined read in Button5_Click. BtnMSRcancel_Click and BtnClosePort_Click both stop the timer.
''' The IC buttons stay enabled at all times and call the library directly.
''' </summary>
Public Class Form1

    Public Shared Sub Main()
        ' Runs the message loop on the My.Forms default Form1 instance, so this is the form the
        ' user sees.
        Application.Run(My.Forms.Form1)
    End Sub

    Private Sub BtnOpenPort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenPort.Click
        Dim result As Long = 0
        Dim strOpenCheck As String
        Dim strOpenError As String = "Open Error!"

        ' PrinterOpen is called with the port text and 1000. Only a return of 0 unlocks the twelve
        ' buttons that the constructor disabled.
        result = BxlPrint.PrinterOpen(txtPort.Text, 1000)
        If (result = 0) Then
            BtnSampleprint.Enabled = True
            BtnBmpPrint.Enabled = True
            BtnBarcode.Enabled = True
            Button1.Enabled = True
            BtnStatus.Enabled = True
            BtnProperty.Enabled = True
            Button4.Enabled = True
            BtnMSRStart.Enabled = True
            BtnMSRcancel.Enabled = True
            Button2.Enabled = True
            Button3.Enabled = True
            Button5.Enabled = True
        Else
            ' The error code text is built here, but the message box below shows only the fixed
            ' string.
            strOpenCheck = "Open Error code = " + result.ToString()
            MessageBox.Show(strOpenError)
        End If
    End Sub

    Private Sub BtnClosePort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClosePort.Click
        ' The timer is stopped before closing so that Timer1_Tick does not poll the reader after
        ' the port is gone.
        Timer1.Enabled = False
        BxlPrint.PrinterClose()
    End Sub

    Private Sub BtnSampleprint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSampleprint.Click
        Dim nResult As Long = 0

        ' The only action is a 10-line feed. Its result is stored and not checked.
        nResult = BxlPrint.LineFeed(10)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' When the library check fails, a message is shown and the form closes as soon as it
        ' loads, and the rest of the constructor still runs.
        If BxlPrint.IsValidLib("bxl.dll") <> True Then
            MessageBox.Show("Unknown architecture!")
            AddHandler Me.Load, Sub() Me.Close()
        End If

        ' These twelve buttons match the ones enabled on a successful open, so printer features
        ' stay unusable until then.
        BtnSampleprint.Enabled = False
        BtnBmpPrint.Enabled = False
        BtnBarcode.Enabled = False
        Button1.Enabled = False
        BtnStatus.Enabled = False
        BtnProperty.Enabled = False
        Button4.Enabled = False
        BtnMSRStart.Enabled = False
        BtnMSRcancel.Enabled = False
        Button2.Enabled = False
        Button3.Enabled = False
        Button5.Enabled = False
    End Sub

    Private Sub BtnBmpPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBmpPrint.Click
        Dim nResult As Long = 0
        Dim strBmpPath As String = "\SD Card\logo.bmp"

        ' The bitmap path is fixed. Any non-zero result from the library gives the same generic
        ' message.
        nResult = BxlPrint.PrintBitmap(strBmpPath, 300, 1, 50)
        If (nResult <> 0) Then
            MessageBox.Show("Error PrintBitmap")
        End If
    End Sub

    Private Sub BtnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExit.Click
        Me.Close()
    End Sub

    Private Sub BtnBarcode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBarcode.Click
        Dim strBarData As String = "123456789012"
        Dim oenc As New System.Text.ASCIIEncoding
        ' Counts the ASCII bytes of the first 12 characters. The data string must be at least 12
        ' characters long or the call throws; for "123456789012" the count is 12.
        Dim nCount As Integer = oenc.GetByteCount(strBarData.ToCharArray, 0, 12)
        ' With nCount = 12 the upper bound is 11, so the array holds exactly 12 bytes for GetBytes
        ' to fill.
        Dim BarData(nCount - 1) As Byte
        oenc.GetBytes(strBarData, 0, 12, BarData, 0)
        BxlPrint.PrintBarcode(BarData, 101, 50, 2, 0, 1)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim strTestData As String = "Receipt"

        ' Each PrintText call passes the text and three numeric arguments. The receipt body uses
        ' 1, 0, 0, the totals use 1, 2, 0, and the title and trailing samples use other values.
        BxlPrint.PrintText(strTestData, 1, 6, 17)
        BxlPrint.PrintText(vbLf + vbLf, 1, 6, 17)
        BxlPrint.PrintText("------------------------------" + vbLf, 1, 0, 0)
        BxlPrint.PrintText(" Apple      3             $3.0" + vbLf, 1, 0, 0)
        BxlPrint.PrintText(" Cola       1             $1.2" + vbLf, 1, 0, 0)
        BxlPrint.PrintText(" Milk       2             $1.8" + vbLf, 1, 0, 0)
        BxlPrint.PrintText(" Juice      1             $2.0" + vbLf, 1, 0, 0)
        BxlPrint.PrintText("------------------------------" + vbLf, 1, 0, 0)
        BxlPrint.PrintText(" Total                    $8.0" + vbLf, 1, 2, 0)
        BxlPrint.PrintText(" Cash                     $8.0" + vbLf, 1, 2, 0)
        BxlPrint.PrintText("한글 테스트               $0.0" + vbLf, 1, 2, 0)
        BxlPrint.PrintText("Test", 1, 2, 0)
        BxlPrint.PrintText("BBB", 1, 3, 0)
        BxlPrint.PrintText("CCC", 1, 9, 0)
        BxlPrint.PrintText("DDD", 1, 6, 0)
        BxlPrint.PrintText(vbLf, 1, 6, 0)
        ' Feeds 5 lines after the last text so the printed receipt clears the output.
        BxlPrint.LineFeed(5)
    End Sub

    Private Sub BtnStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnStatus.Click
        Dim ret As Integer
        Dim strState As String
        Dim bReturn As Boolean = True

        ' A non-zero CheckPrinter result skips both GetStat and the power check. Otherwise both
        ' run, and either one can clear bReturn.
        ret = BxlPrint.CheckPrinter()
        If ret <> 0 Then
            MessageBox.Show("Printer is Error")
            bReturn = False
        Else
            ret = BxlPrint.GetStat()
            If (ret <> 0) Then
                strState = "Printer Status is Error : " + ret.ToString()
                MessageBox.Show(strState)
                bReturn = False
            End If

            ret = BxlPrint.GetPowerValue()
            ' Only values above 2 count as low power. For example, 3 raises the warning and 2 does
            ' not.
            If (ret > 2) Then
                MessageBox.Show("Printer power is low!")
                bReturn = False
            End If
        End If

        ' The normal message appears only when no check above cleared bReturn.
        If (bReturn) Then
            MessageBox.Show("Printer status is Normal")
        End If
    End Sub

    Private Sub BtnProperty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnProperty.Click
        ' for Character Set
        Dim ret As Integer = 0

        ' Each setting is written and then read back. For example, a read-back of anything other
        ' than 2 is reported as failed.
        BxlPrint.SetCharacterSet(2)
        ret = BxlPrint.GetCharacterSet()
        If (ret <> 2) Then
            MessageBox.Show("Failed to set SetCharacterSet")
        Else
            MessageBox.Show("Success to set SetCharacterSet")
        End If

        ' for international Character Set
        BxlPrint.SetInterChrSet(1)
        ret = BxlPrint.GetInterChrSet()
        If (ret <> 1) Then
            MessageBox.Show("Failed to set International CharacterSet")
        Else
            MessageBox.Show("Success to set International CharacterSet")
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim bufAddr1 As UInteger = 1
        Dim bufSize As UInteger = 3
        Dim ret As Integer

        Dim InBuf() As Byte = {&H10, &H4, &H1}
        Dim OutBuf() As Byte = {&H0, &H0, &H0}

        ' Call DirectIO
        ret = BxlPrint.DirectIO(InBuf, bufSize, OutBuf, bufAddr1)

        ' Check Functions Return Value
        If ((ret = 0) AndAlso (OutBuf(0) = &H12)) Then
            MessageBox.Show("Success")
        End If
    End Sub

    Private Sub BtnMSRStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMSRStart.Click
        Dim ret As Integer

        BxlPrint.MsrReadReady()
        ret = BxlPrint.GetStat()
        ' Any GetStat value other than 8 leaves the labels and timer untouched.
        If (ret <> 8) Then
            Exit Sub
        End If

        LblTrack1.Text = "Ready MSR Mode..."
        LblTrack2.Text = ""
        LblTrack3.Text = ""

        ' Polling starts only when CheckBox1 is ticked. Otherwise Timer1 stays off and this method
        ' only updates the labels.
        If (CheckBox1.Checked = True) Then
            Timer1.Enabled = True
        End If
    End Sub

    Private Sub BtnMSRcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMSRcancel.Click
        ' The timer is disabled before MsrReadCancel so that no tick reads the reader after
        ' cancellation.
        Timer1.Enabled = False

        BxlPrint.MsrReadCancel()
        LblTrack1.Text = "Please 'MSRStart' Button"
        LblTrack2.Text = ""
        LblTrack3.Text = ""
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim ret As Integer
        ' An upper bound of 200 gives 201 bytes, and the labels below decode the first 200 of
        ' them.
        Dim Track1(100 * 2) As Byte
        Dim Track2(100 * 2) As Byte
        Dim Track3(100 * 2) As Byte
        Dim oenc As System.Text.ASCIIEncoding

        ret = BxlPrint.MsrReadTrack(Track1, Track2, Track3)

        ' A return of 603 leaves the timer running, so the read is retried on the next tick.
        If (ret = 603) Then
            Return
        End If

        oenc = New System.Text.ASCIIEncoding()

        LblTrack1.Text = oenc.GetString(Track1, 0, 100 * 2)
        LblTrack2.Text = oenc.GetString(Track2, 0, 100 * 2)
        LblTrack3.Text = oenc.GetString(Track3, 0, 100 * 2)

        ' Any other return value, success or error, shows the buffers and stops polling.
        Timer1.Enabled = False
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        BxlPrint.NextPrintPos()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim ret As Integer
        Dim Track1(100 * 2) As Byte
        Dim Track2(100 * 2) As Byte
        Dim Track3(100 * 2) As Byte
        Dim oenc As System.Text.ASCIIEncoding
        ' recCount starts at 200 and goes to all three reads. Whatever it holds after the third
        ' read sets how many bytes each label decodes.
        Dim recCount As UInteger = 200

        ret = BxlPrint.MsrRead1Track(Track1, recCount)
        ret = BxlPrint.MsrRead2Track(Track2, recCount)
        ret = BxlPrint.MsrRead3Track(Track3, recCount)

        oenc = New System.Text.ASCIIEncoding()

        LblTrack1.Text = oenc.GetString(Track1, 0, recCount)
        LblTrack2.Text = oenc.GetString(Track2, 0, recCount)
        LblTrack3.Text = oenc.GetString(Track3, 0, recCount)
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim ret As Integer
        ' An upper bound of 600 gives 601 bytes. The read is asked for 600 bytes, and 600 bytes
        ' are decoded.
        Dim msrData(200 * 3) As Byte
        Dim oenc As System.Text.ASCIIEncoding

        ret = BxlPrint.MsrReadFullTrack(msrData, 200 * 3)
        ' On a non-zero result only LblTrack1 changes. The other labels keep their previous text.
        If (ret <> 0) Then
            LblTrack1.Text = "Use MsrReadFullTrack : EMPTY DATA"
            Return
        End If

        oenc = New System.Text.ASCIIEncoding()

        LblTrack1.Text = "Use MsrReadFullTrack"
        ' All three tracks come back in one buffer and are shown together in LblTrack2.
        LblTrack2.Text = oenc.GetString(msrData, 0, 200 * 3)
    End Sub

    Private Sub Button_IcOn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_IcOn.Click
        Dim ret As Integer

        ret = BxlPrint.IcOn()
        If (ret <> 0) Then
            MessageBox.Show("Error IcOn")
        End If
    End Sub

    Private Sub Button_IcGetStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_IcGetStatus.Click
        Dim ret As Integer

        ret = BxlPrint.IcGetStatus()
        ' The raw status code is shown as is, without interpretation.
        MessageBox.Show("IC Status : " + ret.ToString())
    End Sub

    Private Sub Button_IcApdu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_IcApdu.Click
        Dim ret As Integer
        ' GET CHALLENGE: asks the card for 8 random bytes.
        Dim command() As Byte = {&H0, &H84, &H0, &H0, &H8}
        Dim response(255) As Byte
        ' responseLength starts at 0 and goes to IcApdu with the 256-byte response buffer.
        Dim responseLength As Integer = 0

        ret = BxlPrint.IcApdu(command, command.Length, response, responseLength)
        If (ret <> 0) Then
            MessageBox.Show("Error IcApdu")
            Return
        End If

        ' Shows responseLength bytes as dash-separated hex pairs. If the length is still 0, the
        ' text is empty.
        MessageBox.Show(BitConverter.ToString(response, 0, responseLength))
    End Sub

    Private Sub Button_IcOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_IcOff.Click
        ' The result of IcOff is not read, so a failure here goes unreported.
        BxlPrint.IcOff()
    End Sub

End Class
