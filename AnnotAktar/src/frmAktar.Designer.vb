<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAktar
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.notateXpress1 = New Drarivan.NotateXpressSdk.NotateXpress(Me.components)
        Me.imageXView1 = New Drarivan.ImagXpressSdk.ImageXView(Me.components)
        Me.imagXpress1 = New Drarivan.ImagXpressSdk.ImagXpress(Me.components)
        Me.txtLog = New System.Windows.Forms.TextBox()
        Me.lblAktifDosya = New System.Windows.Forms.TextBox()
        Me.lblSay = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(95, 323)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(407, 20)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "İŞLEM DEVAM EDİYOR. LÜTFEN BEKLEYİNİZ..."
        '
        'notateXpress1
        '
        Me.notateXpress1.AllowPaint = True
        Me.notateXpress1.FontScaling = Drarivan.NotateXpressSdk.FontScaling.Normal
        Me.notateXpress1.ImagXpressLoad = False
        Me.notateXpress1.ImagXpressSave = False
        Me.notateXpress1.InteractMode = Drarivan.NotateXpressSdk.AnnotationMode.Interactive
        Me.notateXpress1.LineScaling = Drarivan.NotateXpressSdk.LineScaling.Normal
        Me.notateXpress1.MultiLineEdit = False
        Me.notateXpress1.RecalibrateXdpi = -1
        Me.notateXpress1.RecalibrateYdpi = -1
        Me.notateXpress1.ToolTipTimeEdit = 0
        Me.notateXpress1.ToolTipTimeInteractive = 0
        '
        'imageXView1
        '
        Me.imageXView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.imageXView1.Location = New System.Drawing.Point(16, 65)
        Me.imageXView1.Name = "imageXView1"
        Me.imageXView1.Size = New System.Drawing.Size(208, 243)
        Me.imageXView1.TabIndex = 3
        '
        'txtLog
        '
        Me.txtLog.Location = New System.Drawing.Point(242, 65)
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.Size = New System.Drawing.Size(347, 243)
        Me.txtLog.TabIndex = 4
        '
        'lblAktifDosya
        '
        Me.lblAktifDosya.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAktifDosya.Location = New System.Drawing.Point(16, 39)
        Me.lblAktifDosya.Name = "lblAktifDosya"
        Me.lblAktifDosya.Size = New System.Drawing.Size(573, 20)
        Me.lblAktifDosya.TabIndex = 5
        '
        'lblSay
        '
        Me.lblSay.AutoSize = True
        Me.lblSay.Location = New System.Drawing.Point(16, 329)
        Me.lblSay.Name = "lblSay"
        Me.lblSay.Size = New System.Drawing.Size(10, 13)
        Me.lblSay.TabIndex = 6
        Me.lblSay.Text = "-"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(521, 19)
        Me.Button1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(54, 20)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(521, 45)
        Me.Button2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(50, 15)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'frmAktar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(601, 352)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lblSay)
        Me.Controls.Add(Me.lblAktifDosya)
        Me.Controls.Add(Me.txtLog)
        Me.Controls.Add(Me.imageXView1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmAktar"
        Me.Text = "Kurumnet Evrak Dosyalarını Yeni Versiyona Güncelleme"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents notateXpress1 As Drarivan.NotateXpressSdk.NotateXpress
    Private WithEvents imageXView1 As Drarivan.ImagXpressSdk.ImageXView
    Friend WithEvents imagXpress1 As Drarivan.ImagXpressSdk.ImagXpress
    Friend WithEvents txtLog As System.Windows.Forms.TextBox
    Friend WithEvents lblAktifDosya As System.Windows.Forms.TextBox
    Friend WithEvents lblSay As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button

End Class
