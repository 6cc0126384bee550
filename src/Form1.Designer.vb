<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 재정의 dispose를 사용하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    'Windows Form 디자이너를 사용하여 수정할 수 있습니다.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    Private mainMenu1 As System.Windows.Forms.MainMenu
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.BtnOpenPort = New System.Windows.Forms.Button()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.BtnClosePort = New System.Windows.Forms.Button()
        Me.BtnSampleprint = New System.Windows.Forms.Button()
        Me.BtnBmpPrint = New System.Windows.Forms.Button()
        Me.BtnExit = New System.Windows.Forms.Button()
        Me.BtnBarcode = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.BtnStatus = New System.Windows.Forms.Button()
        Me.BtnProperty = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.BtnMSRStart = New System.Windows.Forms.Button()
        Me.BtnMSRcancel = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LblTrack1 = New System.Windows.Forms.Label()
        Me.LblTrack2 = New System.Windows.Forms.Label()
        Me.LblTrack3 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Button_IcOn = New System.Windows.Forms.Button()
        Me.Button_IcGetStatus = New System.Windows.Forms.Button()
        Me.Button_IcApdu = New System.Windows.Forms.Button()
        Me.Button_IcOff = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'BtnOpenPort
        '
        Me.BtnOpenPort.Location = New System.Drawing.Point(103, 5)
        Me.BtnOpenPort.Name = "BtnOpenPort"
        Me.BtnOpenPort.Size = New System.Drawing.Size(65, 23)
        Me.BtnOpenPort.TabIndex = 0
        Me.BtnOpenPort.Text = "Openport"
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(4, 30)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(93, 21)
        Me.txtPort.TabIndex = 1
        Me.txtPort.Text = "COM6:19200"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 20)
        Me.Label1.Text = "Port Name"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Location = New System.Drawing.Point(132, 270)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(108, 23)
        Me.LinkLabel1.TabIndex = 3
        Me.LinkLabel1.Text = "www.seltetec.com"
        '
        'BtnClosePort
        '
        Me.BtnClosePort.Location = New System.Drawing.Point(103, 29)
        Me.BtnClosePort.Name = "BtnClosePort"
        Me.BtnClosePort.Size = New System.Drawing.Size(65, 23)
        Me.BtnClosePort.TabIndex = 4
        Me.BtnClosePort.Text = "ClosePort"
        '
        'BtnSampleprint
        '
        Me.BtnSampleprint.Location = New System.Drawing.Point(7, 63)
        Me.BtnSampleprint.Name = "BtnSampleprint"
        Me.BtnSampleprint.Size = New System.Drawing.Size(73, 19)
        Me.BtnSampleprint.TabIndex = 5
        Me.BtnSampleprint.Text = "Feed Test"
        '
        'BtnBmpPrint
        '
        Me.BtnBmpPrint.Location = New System.Drawing.Point(85, 63)
        Me.BtnBmpPrint.Name = "BtnBmpPrint"
        Me.BtnBmpPrint.Size = New System.Drawing.Size(73, 19)
        Me.BtnBmpPrint.TabIndex = 7
        Me.BtnBmpPrint.Text = "BMP print"
        '
        'BtnExit
        '
        Me.BtnExit.Location = New System.Drawing.Point(170, 5)
        Me.BtnExit.Name = "BtnExit"
        Me.BtnExit.Size = New System.Drawing.Size(70, 46)
        Me.BtnExit.TabIndex = 8
        Me.BtnExit.Text = "Exit"
        '
        'BtnBarcode
        '
        Me.BtnBarcode.Location = New System.Drawing.Point(163, 63)
        Me.BtnBarcode.Name = "BtnBarcode"
        Me.BtnBarcode.Size = New System.Drawing.Size(73, 19)
        Me.BtnBarcode.TabIndex = 9
        Me.BtnBarcode.Text = "Barcode"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(7, 86)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(73, 19)
        Me.Button1.TabIndex = 11
        Me.Button1.Text = "PrintText"
        '
        'BtnStatus
        '
        Me.BtnStatus.Location = New System.Drawing.Point(85, 86)
        Me.BtnStatus.Name = "BtnStatus"
        Me.BtnStatus.Size = New System.Drawing.Size(73, 19)
        Me.BtnStatus.TabIndex = 12
        Me.BtnStatus.Text = "Status"
        '
        'BtnProperty
        '
        Me.BtnProperty.Location = New System.Drawing.Point(163, 86)
        Me.BtnProperty.Name = "BtnProperty"
        Me.BtnProperty.Size = New System.Drawing.Size(73, 19)
        Me.BtnProperty.TabIndex = 13
        Me.BtnProperty.Text = "Property"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(7, 108)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(73, 19)
        Me.Button4.TabIndex = 14
        Me.Button4.Text = "DirectIO"
        '
        'BtnMSRStart
        '
        Me.BtnMSRStart.Location = New System.Drawing.Point(7, 204)
        Me.BtnMSRStart.Name = "BtnMSRStart"
        Me.BtnMSRStart.Size = New System.Drawing.Size(74, 19)
        Me.BtnMSRStart.TabIndex = 15
        Me.BtnMSRStart.Text = "MSR Start"
        '
        'BtnMSRcancel
        '
        Me.BtnMSRcancel.Location = New System.Drawing.Point(88, 204)
        Me.BtnMSRcancel.Name = "BtnMSRcancel"
        Me.BtnMSRcancel.Size = New System.Drawing.Size(78, 19)
        Me.BtnMSRcancel.TabIndex = 16
        Me.BtnMSRcancel.Text = "MSR Cancel"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(7, 225)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 15)
        Me.Label2.Text = "Track1:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(7, 240)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 15)
        Me.Label3.Text = "Track2:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(7, 255)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 15)
        Me.Label4.Text = "Track3:"
        '
        'LblTrack1
        '
        Me.LblTrack1.Location = New System.Drawing.Point(58, 225)
        Me.LblTrack1.Name = "LblTrack1"
        Me.LblTrack1.Size = New System.Drawing.Size(178, 15)
        Me.LblTrack1.Text = "Label5"
        '
        'LblTrack2
        '
        Me.LblTrack2.Location = New System.Drawing.Point(58, 240)
        Me.LblTrack2.Name = "LblTrack2"
        Me.LblTrack2.Size = New System.Drawing.Size(178, 15)
        Me.LblTrack2.Text = "Label5"
        '
        'LblTrack3
        '
        Me.LblTrack3.Location = New System.Drawing.Point(58, 255)
        Me.LblTrack3.Name = "LblTrack3"
        Me.LblTrack3.Size = New System.Drawing.Size(178, 15)
        Me.LblTrack3.Text = "Label5"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(85, 108)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(72, 19)
        Me.Button2.TabIndex = 18
        Me.Button2.Text = "NextPos"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(7, 183)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(101, 19)
        Me.Button3.TabIndex = 26
        Me.Button3.Text = "Read1,2,3Track"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(113, 183)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(105, 19)
        Me.Button5.TabIndex = 26
        Me.Button5.Text = "ReadFullTrack"
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(170, 205)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(64, 20)
        Me.CheckBox1.TabIndex = 27
        Me.CheckBox1.Text = "Timer"
        '
        'Button_IcOn
        '
        Me.Button_IcOn.Location = New System.Drawing.Point(7, 133)
        Me.Button_IcOn.Name = "Button_IcOn"
        Me.Button_IcOn.Size = New System.Drawing.Size(72, 19)
        Me.Button_IcOn.TabIndex = 35
        Me.Button_IcOn.Text = "IcOn"
        '
        'Button_IcGetStatus
        '
        Me.Button_IcGetStatus.Location = New System.Drawing.Point(85, 133)
        Me.Button_IcGetStatus.Name = "Button_IcGetStatus"
        Me.Button_IcGetStatus.Size = New System.Drawing.Size(100, 19)
        Me.Button_IcGetStatus.TabIndex = 36
        Me.Button_IcGetStatus.Text = "IcGetStatus"
        '
        'Button_IcApdu
        '
        Me.Button_IcApdu.Location = New System.Drawing.Point(9, 155)
        Me.Button_IcApdu.Name = "Button_IcApdu"
        Me.Button_IcApdu.Size = New System.Drawing.Size(71, 19)
        Me.Button_IcApdu.TabIndex = 37
        Me.Button_IcApdu.Text = "IcApdu"
        '
        'Button_IcOff
        '
        Me.Button_IcOff.Location = New System.Drawing.Point(86, 156)
        Me.Button_IcOff.Name = "Button_IcOff"
        Me.Button_IcOff.Size = New System.Drawing.Size(98, 17)
        Me.Button_IcOff.TabIndex = 38
        Me.Button_IcOff.Text = "IcOff"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.Controls.Add(Me.Button_IcOff)
        Me.Controls.Add(Me.Button_IcApdu)
        Me.Controls.Add(Me.Button_IcGetStatus)
        Me.Controls.Add(Me.Button_IcOn)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.LblTrack3)
        Me.Controls.Add(Me.LblTrack2)
        Me.Controls.Add(Me.LblTrack1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.BtnMSRcancel)
        Me.Controls.Add(Me.BtnMSRStart)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.BtnProperty)
        Me.Controls.Add(Me.BtnStatus)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.BtnBarcode)
        Me.Controls.Add(Me.BtnExit)
        Me.Controls.Add(Me.BtnBmpPrint)
        Me.Controls.Add(Me.BtnSampleprint)
        Me.Controls.Add(Me.BtnClosePort)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtPort)
        Me.Controls.Add(Me.BtnOpenPort)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BtnOpenPort As System.Windows.Forms.Button
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents BtnClosePort As System.Windows.Forms.Button
    Friend WithEvents BtnSampleprint As System.Windows.Forms.Button
    Friend WithEvents BtnBmpPrint As System.Windows.Forms.Button
    Friend WithEvents BtnExit As System.Windows.Forms.Button
    Friend WithEvents BtnBarcode As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents BtnStatus As System.Windows.Forms.Button
    Friend WithEvents BtnProperty As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents BtnMSRStart As System.Windows.Forms.Button
    Friend WithEvents BtnMSRcancel As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LblTrack1 As System.Windows.Forms.Label
    Friend WithEvents LblTrack2 As System.Windows.Forms.Label
    Friend WithEvents LblTrack3 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button_IcOn As System.Windows.Forms.Button
    Friend WithEvents Button_IcGetStatus As System.Windows.Forms.Button
    Friend WithEvents Button_IcApdu As System.Windows.Forms.Button
    Friend WithEvents Button_IcOff As System.Windows.Forms.Button

End Class
