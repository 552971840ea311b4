<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Kagura0 = New System.Windows.Forms.PictureBox
        Me.Kagura1 = New System.Windows.Forms.PictureBox
        Me.Kagura2 = New System.Windows.Forms.PictureBox
        Me.Kagura4 = New System.Windows.Forms.PictureBox
        Me.picKagura = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.BoxDropTimer = New System.Windows.Forms.Timer(Me.components)
        Me.HitTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblDispPoint = New System.Windows.Forms.Label
        Me.PointTimer = New System.Windows.Forms.Timer(Me.components)
        Me.lblPnt = New System.Windows.Forms.Label
        Me.Kagura5 = New System.Windows.Forms.PictureBox
        Me.picSerifBox = New System.Windows.Forms.PictureBox
        Me.lblSerif = New System.Windows.Forms.Label
        CType(Me.Kagura0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Kagura1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Kagura2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Kagura4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picKagura, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Kagura5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSerifBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Kagura0
        '
        Me.Kagura0.BackColor = System.Drawing.Color.Transparent
        Me.Kagura0.Image = CType(resources.GetObject("Kagura0.Image"), System.Drawing.Image)
        Me.Kagura0.Location = New System.Drawing.Point(244, 276)
        Me.Kagura0.Name = "Kagura0"
        Me.Kagura0.Size = New System.Drawing.Size(100, 100)
        Me.Kagura0.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Kagura0.TabIndex = 0
        Me.Kagura0.TabStop = False
        Me.Kagura0.Visible = False
        '
        'Kagura1
        '
        Me.Kagura1.BackColor = System.Drawing.Color.Transparent
        Me.Kagura1.Image = CType(resources.GetObject("Kagura1.Image"), System.Drawing.Image)
        Me.Kagura1.Location = New System.Drawing.Point(284, 252)
        Me.Kagura1.Name = "Kagura1"
        Me.Kagura1.Size = New System.Drawing.Size(100, 100)
        Me.Kagura1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Kagura1.TabIndex = 0
        Me.Kagura1.TabStop = False
        Me.Kagura1.Visible = False
        '
        'Kagura2
        '
        Me.Kagura2.BackColor = System.Drawing.Color.Transparent
        Me.Kagura2.Image = CType(resources.GetObject("Kagura2.Image"), System.Drawing.Image)
        Me.Kagura2.Location = New System.Drawing.Point(312, 272)
        Me.Kagura2.Name = "Kagura2"
        Me.Kagura2.Size = New System.Drawing.Size(100, 100)
        Me.Kagura2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Kagura2.TabIndex = 0
        Me.Kagura2.TabStop = False
        Me.Kagura2.Visible = False
        '
        'Kagura4
        '
        Me.Kagura4.BackColor = System.Drawing.Color.Transparent
        Me.Kagura4.Image = CType(resources.GetObject("Kagura4.Image"), System.Drawing.Image)
        Me.Kagura4.Location = New System.Drawing.Point(340, 276)
        Me.Kagura4.Name = "Kagura4"
        Me.Kagura4.Size = New System.Drawing.Size(100, 100)
        Me.Kagura4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Kagura4.TabIndex = 0
        Me.Kagura4.TabStop = False
        Me.Kagura4.Visible = False
        '
        'picKagura
        '
        Me.picKagura.BackColor = System.Drawing.Color.Transparent
        Me.picKagura.Image = CType(resources.GetObject("picKagura.Image"), System.Drawing.Image)
        Me.picKagura.Location = New System.Drawing.Point(100, 212)
        Me.picKagura.Name = "picKagura"
        Me.picKagura.Size = New System.Drawing.Size(100, 98)
        Me.picKagura.TabIndex = 0
        Me.picKagura.TabStop = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Blue
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(228, 264)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 50)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "0"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label1.Visible = False
        '
        'BoxDropTimer
        '
        '
        'HitTimer
        '
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(300, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "とくてん："
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDispPoint
        '
        Me.lblDispPoint.AutoSize = True
        Me.lblDispPoint.BackColor = System.Drawing.Color.Transparent
        Me.lblDispPoint.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDispPoint.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDispPoint.Location = New System.Drawing.Point(352, 4)
        Me.lblDispPoint.Name = "lblDispPoint"
        Me.lblDispPoint.Size = New System.Drawing.Size(15, 13)
        Me.lblDispPoint.TabIndex = 5
        Me.lblDispPoint.Text = "0"
        Me.lblDispPoint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PointTimer
        '
        Me.PointTimer.Enabled = True
        Me.PointTimer.Interval = 50
        '
        'lblPnt
        '
        Me.lblPnt.BackColor = System.Drawing.Color.Transparent
        Me.lblPnt.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPnt.ForeColor = System.Drawing.Color.Green
        Me.lblPnt.Location = New System.Drawing.Point(80, 276)
        Me.lblPnt.Name = "lblPnt"
        Me.lblPnt.Size = New System.Drawing.Size(136, 16)
        Me.lblPnt.TabIndex = 6
        Me.lblPnt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblPnt.Visible = False
        '
        'Kagura5
        '
        Me.Kagura5.BackColor = System.Drawing.Color.Transparent
        Me.Kagura5.Image = CType(resources.GetObject("Kagura5.Image"), System.Drawing.Image)
        Me.Kagura5.Location = New System.Drawing.Point(348, 192)
        Me.Kagura5.Name = "Kagura5"
        Me.Kagura5.Size = New System.Drawing.Size(100, 100)
        Me.Kagura5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Kagura5.TabIndex = 0
        Me.Kagura5.TabStop = False
        Me.Kagura5.Visible = False
        '
        'picSerifBox
        '
        Me.picSerifBox.BackColor = System.Drawing.Color.Transparent
        Me.picSerifBox.Image = CType(resources.GetObject("picSerifBox.Image"), System.Drawing.Image)
        Me.picSerifBox.Location = New System.Drawing.Point(0, 148)
        Me.picSerifBox.Name = "picSerifBox"
        Me.picSerifBox.Size = New System.Drawing.Size(200, 60)
        Me.picSerifBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picSerifBox.TabIndex = 0
        Me.picSerifBox.TabStop = False
        Me.picSerifBox.Visible = False
        '
        'lblSerif
        '
        Me.lblSerif.BackColor = System.Drawing.Color.White
        Me.lblSerif.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSerif.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblSerif.Location = New System.Drawing.Point(16, 152)
        Me.lblSerif.Name = "lblSerif"
        Me.lblSerif.Size = New System.Drawing.Size(176, 44)
        Me.lblSerif.TabIndex = 7
        Me.lblSerif.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSerif.Visible = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(418, 311)
        Me.Controls.Add(Me.lblSerif)
        Me.Controls.Add(Me.lblPnt)
        Me.Controls.Add(Me.lblDispPoint)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.picSerifBox)
        Me.Controls.Add(Me.Kagura5)
        Me.Controls.Add(Me.Kagura4)
        Me.Controls.Add(Me.Kagura2)
        Me.Controls.Add(Me.Kagura1)
        Me.Controls.Add(Me.Kagura0)
        Me.Controls.Add(Me.picKagura)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "つんトレ -PrireZa(C)2007-"
        CType(Me.Kagura0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Kagura1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Kagura2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Kagura4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picKagura, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Kagura5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSerifBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Kagura0 As System.Windows.Forms.PictureBox
    Friend WithEvents Kagura1 As System.Windows.Forms.PictureBox
    Friend WithEvents Kagura2 As System.Windows.Forms.PictureBox
    Friend WithEvents Kagura4 As System.Windows.Forms.PictureBox
    Friend WithEvents picKagura As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BoxDropTimer As System.Windows.Forms.Timer
    Friend WithEvents HitTimer As System.Windows.Forms.Timer
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblDispPoint As System.Windows.Forms.Label
    Friend WithEvents PointTimer As System.Windows.Forms.Timer
    Friend WithEvents lblPnt As System.Windows.Forms.Label
    Friend WithEvents Kagura5 As System.Windows.Forms.PictureBox
    Friend WithEvents picSerifBox As System.Windows.Forms.PictureBox
    Friend WithEvents lblSerif As System.Windows.Forms.Label

End Class
