<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDosya = New System.Windows.Forms.TextBox()
        Me.btnSec = New System.Windows.Forms.Button()
        Me.imageXView1 = New Drarivan.ImagXpressSdk.ImageXView(Me.components)
        Me.imagXpress1 = New Drarivan.ImagXpressSdk.ImagXpress(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlYuzde = New System.Windows.Forms.Panel()
        Me.btnUygula = New System.Windows.Forms.Button()
        Me.txtYuzde = New System.Windows.Forms.TextBox()
        Me.optEl = New System.Windows.Forms.RadioButton()
        Me.optOtomatik = New System.Windows.Forms.RadioButton()
        Me.chkMavi = New System.Windows.Forms.CheckBox()
        Me.btnKaydet = New System.Windows.Forms.Button()
        Me.cboZoom = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.imgImza = New Drarivan.ImagXpressSdk.ImageXView(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnGeri = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.pnlYuzde.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(-2, -3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(713, 55)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = resources.GetString("Label1.Text")
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Resim Dosyası:"
        '
        'txtDosya
        '
        Me.txtDosya.Location = New System.Drawing.Point(98, 53)
        Me.txtDosya.Name = "txtDosya"
        Me.txtDosya.Size = New System.Drawing.Size(530, 20)
        Me.txtDosya.TabIndex = 2
        '
        'btnSec
        '
        Me.btnSec.Location = New System.Drawing.Point(634, 50)
        Me.btnSec.Name = "btnSec"
        Me.btnSec.Size = New System.Drawing.Size(63, 23)
        Me.btnSec.TabIndex = 3
        Me.btnSec.Text = "Seç"
        Me.btnSec.UseVisualStyleBackColor = True
        '
        'imageXView1
        '
        Me.imageXView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imageXView1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.imageXView1.Location = New System.Drawing.Point(195, 103)
        Me.imageXView1.Name = "imageXView1"
        Me.imageXView1.Size = New System.Drawing.Size(502, 323)
        Me.imageXView1.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 127)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Seçilen İmza:"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pnlYuzde)
        Me.Panel1.Controls.Add(Me.optEl)
        Me.Panel1.Controls.Add(Me.optOtomatik)
        Me.Panel1.Location = New System.Drawing.Point(1, 230)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(195, 76)
        Me.Panel1.TabIndex = 7
        '
        'pnlYuzde
        '
        Me.pnlYuzde.Controls.Add(Me.btnUygula)
        Me.pnlYuzde.Controls.Add(Me.txtYuzde)
        Me.pnlYuzde.Location = New System.Drawing.Point(111, 35)
        Me.pnlYuzde.Name = "pnlYuzde"
        Me.pnlYuzde.Size = New System.Drawing.Size(77, 38)
        Me.pnlYuzde.TabIndex = 8
        Me.pnlYuzde.Visible = False
        '
        'btnUygula
        '
        Me.btnUygula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.btnUygula.Image = Global.imzaTanimla.My.Resources.Resources.Actions_dialog_ok_apply_icon16
        Me.btnUygula.Location = New System.Drawing.Point(39, 3)
        Me.btnUygula.Name = "btnUygula"
        Me.btnUygula.Size = New System.Drawing.Size(35, 20)
        Me.btnUygula.TabIndex = 8
        Me.btnUygula.UseVisualStyleBackColor = True
        '
        'txtYuzde
        '
        Me.txtYuzde.Location = New System.Drawing.Point(3, 3)
        Me.txtYuzde.Name = "txtYuzde"
        Me.txtYuzde.Size = New System.Drawing.Size(30, 20)
        Me.txtYuzde.TabIndex = 8
        Me.txtYuzde.Text = "25"
        '
        'optEl
        '
        Me.optEl.AutoSize = True
        Me.optEl.Location = New System.Drawing.Point(14, 38)
        Me.optEl.Name = "optEl"
        Me.optEl.Size = New System.Drawing.Size(100, 17)
        Me.optEl.TabIndex = 1
        Me.optEl.Text = "% İle Ölçülendir:"
        Me.optEl.UseVisualStyleBackColor = True
        '
        'optOtomatik
        '
        Me.optOtomatik.AutoSize = True
        Me.optOtomatik.Checked = True
        Me.optOtomatik.Location = New System.Drawing.Point(14, 15)
        Me.optOtomatik.Name = "optOtomatik"
        Me.optOtomatik.Size = New System.Drawing.Size(117, 17)
        Me.optOtomatik.TabIndex = 0
        Me.optOtomatik.TabStop = True
        Me.optOtomatik.Text = "Otomatik Ölçülendir"
        Me.optOtomatik.UseVisualStyleBackColor = True
        '
        'chkMavi
        '
        Me.chkMavi.AutoSize = True
        Me.chkMavi.Location = New System.Drawing.Point(15, 312)
        Me.chkMavi.Name = "chkMavi"
        Me.chkMavi.Size = New System.Drawing.Size(156, 17)
        Me.chkMavi.TabIndex = 8
        Me.chkMavi.Text = "Kayıt Ederken Maviye Çevir"
        Me.chkMavi.UseVisualStyleBackColor = True
        Me.chkMavi.Visible = False
        '
        'btnKaydet
        '
        Me.btnKaydet.Enabled = False
        Me.btnKaydet.Location = New System.Drawing.Point(40, 349)
        Me.btnKaydet.Name = "btnKaydet"
        Me.btnKaydet.Size = New System.Drawing.Size(92, 46)
        Me.btnKaydet.TabIndex = 9
        Me.btnKaydet.Text = "Kaydet"
        Me.btnKaydet.UseVisualStyleBackColor = True
        '
        'cboZoom
        '
        Me.cboZoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboZoom.FormattingEnabled = True
        Me.cboZoom.Location = New System.Drawing.Point(281, 79)
        Me.cboZoom.Name = "cboZoom"
        Me.cboZoom.Size = New System.Drawing.Size(53, 21)
        Me.cboZoom.TabIndex = 10
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(192, 82)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(83, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Yakınlaştırma: %"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'imgImza
        '
        Me.imgImza.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgImza.BackColor = System.Drawing.SystemColors.ControlLight
        Me.imgImza.Location = New System.Drawing.Point(14, 143)
        Me.imgImza.Name = "imgImza"
        Me.imgImza.Size = New System.Drawing.Size(172, 73)
        Me.imgImza.TabIndex = 12
        '
        'btnGeri
        '
        Me.btnGeri.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.btnGeri.Image = Global.imzaTanimla.My.Resources.Resources.Actions_edit_delete_icon16
        Me.btnGeri.Location = New System.Drawing.Point(151, 222)
        Me.btnGeri.Name = "btnGeri"
        Me.btnGeri.Size = New System.Drawing.Size(33, 20)
        Me.btnGeri.TabIndex = 13
        Me.btnGeri.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(709, 438)
        Me.Controls.Add(Me.btnGeri)
        Me.Controls.Add(Me.imgImza)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboZoom)
        Me.Controls.Add(Me.btnKaydet)
        Me.Controls.Add(Me.chkMavi)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.imageXView1)
        Me.Controls.Add(Me.btnSec)
        Me.Controls.Add(Me.txtDosya)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Kullanıcı İmza ve Paraf Tanımlanması"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlYuzde.ResumeLayout(False)
        Me.pnlYuzde.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDosya As System.Windows.Forms.TextBox
    Friend WithEvents btnSec As System.Windows.Forms.Button
    Private WithEvents imageXView1 As Drarivan.ImagXpressSdk.ImageXView
    Friend WithEvents imagXpress1 As Drarivan.ImagXpressSdk.ImagXpress
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlYuzde As System.Windows.Forms.Panel
    Friend WithEvents btnUygula As System.Windows.Forms.Button
    Friend WithEvents txtYuzde As System.Windows.Forms.TextBox
    Friend WithEvents optEl As System.Windows.Forms.RadioButton
    Friend WithEvents optOtomatik As System.Windows.Forms.RadioButton
    Friend WithEvents chkMavi As System.Windows.Forms.CheckBox
    Friend WithEvents btnKaydet As System.Windows.Forms.Button
    Friend WithEvents cboZoom As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Private WithEvents imgImza As Drarivan.ImagXpressSdk.ImageXView
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnGeri As System.Windows.Forms.Button

End Class
