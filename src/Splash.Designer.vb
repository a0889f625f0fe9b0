<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Splash
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée en utilisant le Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Splash))
		Me.Button1 = New System.Windows.Forms.Button()
		Me.Button2 = New System.Windows.Forms.Button()
		Me.Button3 = New System.Windows.Forms.Button()
		Me.Button4 = New System.Windows.Forms.Button()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.PictureBox2 = New System.Windows.Forms.PictureBox()
		Me.PictureBox3 = New System.Windows.Forms.PictureBox()
		Me.PictureBox4 = New System.Windows.Forms.PictureBox()
		Me.PictureBox5 = New System.Windows.Forms.PictureBox()
		Me.PictureBox6 = New System.Windows.Forms.PictureBox()
		Me.PictureBox7 = New System.Windows.Forms.PictureBox()
		Me.PictureBox8 = New System.Windows.Forms.PictureBox()
		Me.PictureBox9 = New System.Windows.Forms.PictureBox()
		Me.PictureBox10 = New System.Windows.Forms.PictureBox()
		Me.RadioButton1 = New System.Windows.Forms.RadioButton()
		Me.RadioButton2 = New System.Windows.Forms.RadioButton()
		Me.RadioButton3 = New System.Windows.Forms.RadioButton()
		Me.RadioButton4 = New System.Windows.Forms.RadioButton()
		Me.RadioButton5 = New System.Windows.Forms.RadioButton()
		Me.RadioButton6 = New System.Windows.Forms.RadioButton()
		Me.RadioButton7 = New System.Windows.Forms.RadioButton()
		Me.RadioButton8 = New System.Windows.Forms.RadioButton()
		Me.RadioButton9 = New System.Windows.Forms.RadioButton()
		Me.PictureBox1 = New System.Windows.Forms.PictureBox()
		Me.PictureBox11 = New System.Windows.Forms.PictureBox()
		Me.PictureBox12 = New System.Windows.Forms.PictureBox()
		Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
		Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Panel1.SuspendLayout()
		CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Button1
		'
		Me.Button1.BackgroundImage = CType(resources.GetObject("Button1.BackgroundImage"), System.Drawing.Image)
		Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
		Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Button1.ForeColor = System.Drawing.Color.Black
		Me.Button1.Location = New System.Drawing.Point(0, 257)
		Me.Button1.Name = "Button1"
		Me.Button1.Size = New System.Drawing.Size(77, 81)
		Me.Button1.TabIndex = 69
		Me.Button1.UseVisualStyleBackColor = True
		'
		'Button2
		'
		Me.Button2.BackColor = System.Drawing.Color.Lime
		Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
		Me.Button2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.Button2.Location = New System.Drawing.Point(205, 397)
		Me.Button2.Name = "Button2"
		Me.Button2.Size = New System.Drawing.Size(115, 26)
		Me.Button2.TabIndex = 47
		Me.Button2.Text = "J'accepte"
		Me.Button2.UseVisualStyleBackColor = False
		'
		'Button3
		'
		Me.Button3.BackColor = System.Drawing.Color.Black
		Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
		Me.Button3.ForeColor = System.Drawing.Color.White
		Me.Button3.Location = New System.Drawing.Point(338, 397)
		Me.Button3.Name = "Button3"
		Me.Button3.Size = New System.Drawing.Size(115, 26)
		Me.Button3.TabIndex = 47
		Me.Button3.Text = "Je refuse"
		Me.Button3.UseVisualStyleBackColor = False
		'
		'Button4
		'
		Me.Button4.BackgroundImage = CType(resources.GetObject("Button4.BackgroundImage"), System.Drawing.Image)
		Me.Button4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
		Me.Button4.Cursor = System.Windows.Forms.Cursors.Hand
		Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Button4.ForeColor = System.Drawing.Color.Black
		Me.Button4.Image = CType(resources.GetObject("Button4.Image"), System.Drawing.Image)
		Me.Button4.Location = New System.Drawing.Point(1, 1)
		Me.Button4.Name = "Button4"
		Me.Button4.Size = New System.Drawing.Size(77, 90)
		Me.Button4.TabIndex = 68
		Me.Button4.UseVisualStyleBackColor = True
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.Color.Black
		Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.Color.Lime
		Me.Label1.Location = New System.Drawing.Point(3, 393)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(52, 16)
		Me.Label1.TabIndex = 65
		Me.Label1.Text = "V.2026.A"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.Color.Black
		Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.Color.Lime
		Me.Label2.Location = New System.Drawing.Point(63, 395)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(89, 16)
		Me.Label2.TabIndex = 66
		Me.Label2.Text = "(04/04/2026)"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.Color.Black
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Hand
		Me.Label3.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.Color.SkyBlue
		Me.Label3.Location = New System.Drawing.Point(3, 93)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(73, 15)
		Me.Label3.TabIndex = 67
		Me.Label3.Text = "Jean Martin"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.Color.Black
		Me.Label4.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.Color.Lime
		Me.Label4.Location = New System.Drawing.Point(3, 407)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(161, 16)
		Me.Label4.TabIndex = 77
		Me.Label4.Text = "Version"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Hand
		Me.Label5.Font = New System.Drawing.Font("Arial Narrow", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.Color.Cyan
		Me.Label5.Location = New System.Drawing.Point(490, 401)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(126, 23)
		Me.Label5.TabIndex = 63
		Me.Label5.Text = "http://cartography.example"
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.Color.Black
		Me.Label6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.Color.Cyan
		Me.Label6.Location = New System.Drawing.Point(3, 379)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(635, 16)
		Me.Label6.TabIndex = 78
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Label7
		'
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Hand
		Me.Label7.Font = New System.Drawing.Font("Arial Narrow", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.Color.LightSkyBlue
		Me.Label7.Location = New System.Drawing.Point(503, 320)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(137, 16)
		Me.Label7.TabIndex = 80
		Me.Label7.Text = "https://www.drapeaux-shop.com"
		Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label8
		'
		Me.Label8.AutoSize = True
		Me.Label8.BackColor = System.Drawing.Color.Black
		Me.Label8.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.Color.Lime
		Me.Label8.Location = New System.Drawing.Point(3, 423)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(65, 17)
		Me.Label8.TabIndex = 79
		Me.Label8.Text = "Framework"
		Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Panel1
		'
		Me.Panel1.BackColor = System.Drawing.Color.DimGray
		Me.Panel1.Controls.Add(Me.PictureBox2)
		Me.Panel1.Controls.Add(Me.PictureBox3)
		Me.Panel1.Controls.Add(Me.PictureBox4)
		Me.Panel1.Controls.Add(Me.PictureBox5)
		Me.Panel1.Controls.Add(Me.PictureBox6)
		Me.Panel1.Controls.Add(Me.PictureBox7)
		Me.Panel1.Controls.Add(Me.PictureBox8)
		Me.Panel1.Controls.Add(Me.PictureBox9)
		Me.Panel1.Controls.Add(Me.PictureBox10)
		Me.Panel1.Controls.Add(Me.RadioButton1)
		Me.Panel1.Controls.Add(Me.RadioButton2)
		Me.Panel1.Controls.Add(Me.RadioButton3)
		Me.Panel1.Controls.Add(Me.RadioButton4)
		Me.Panel1.Controls.Add(Me.RadioButton5)
		Me.Panel1.Controls.Add(Me.RadioButton6)
		Me.Panel1.Controls.Add(Me.RadioButton7)
		Me.Panel1.Controls.Add(Me.RadioButton8)
		Me.Panel1.Controls.Add(Me.RadioButton9)
		Me.Panel1.Location = New System.Drawing.Point(1, 338)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(645, 36)
		Me.Panel1.TabIndex = 74
		'
		'PictureBox2
		'
		Me.PictureBox2.BackColor = System.Drawing.Color.DimGray
		Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
		Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
		Me.PictureBox2.Location = New System.Drawing.Point(19, 5)
		Me.PictureBox2.Name = "PictureBox2"
		Me.PictureBox2.Size = New System.Drawing.Size(43, 29)
		Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.PictureBox2.TabIndex = 76
		Me.PictureBox2.TabStop = False
		Me.ToolTip1.SetToolTip(Me.PictureBox2, "Français")
		'
		'PictureBox3
		'
		Me.PictureBox3.BackColor = System.Drawing.Color.DimGray
		Me.PictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
		Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
		Me.PictureBox3.Location = New System.Drawing.Point(89, 5)
		Me.PictureBox3.Name = "PictureBox3"
		Me.PictureBox3.Size = New System.Drawing.Size(43, 29)
		Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.PictureBox3.TabIndex = 76
		Me.PictureBox3.TabStop = False
		Me.ToolTip1.SetToolTip(Me.PictureBox3, "English")
		'
		'PictureBox4
		'
		Me.PictureBox4.BackColor = System.Drawing.Color.DimGray
		Me.PictureBox4.Cursor = System.Windows.Forms.Cursors.Hand
		Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
		Me.PictureBox4.Location = New System.Drawing.Point(159, 5)
		Me.PictureBox4.Name = "PictureBox4"
		Me.PictureBox4.Size = New System.Drawing.Size(43, 29)
		Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.PictureBox4.TabIndex = 76
		Me.PictureBox4.TabStop = False
		Me.ToolTip1.SetToolTip(Me.PictureBox4, "Castellano")
		'
		'PictureBox5
		'
		Me.PictureBox5.BackColor = System.Drawing.Color.DimGray
		Me.PictureBox5.Cursor = System.Windows.Forms.Cursors.Hand
		Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
		Me.PictureBox5.Location = New System.Drawing.Point(229, 5)
		Me.PictureBox5.Name = "PictureBox5"
		Me.PictureBox5.Size = New System.Drawing.Size(43, 29)
		Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.PictureBox5.TabIndex = 76
		Me.PictureBox5.TabStop = False
		Me.ToolTip1.SetToolTip(Me.PictureBox5, "Português")
		'
		'PictureBox6
		'
		Me.PictureBox6.BackColor = System.Drawing.Color.DimGray
		Me.PictureBox6.Cursor = System.Windows.Forms.Cursors.Hand
		Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
		Me.PictureBox6.Location = New System.Drawing.Point(302, 5)
		Me.PictureBox6.Name = "PictureBox6"
		Me.PictureBox6.Size = New System.Drawing.Size(43, 29)
		Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.PictureBox6.TabIndex = 76
		Me.PictureBox6.TabStop = False
		Me.ToolTip1.SetToolTip(Me.PictureBox6, "Deutsch")
		'
		'PictureBox7
		'
		Me.PictureBox7.BackColor = System.Drawing.Color.DimGray
		Me.PictureBox7.Cursor = System.Windows.Forms.Cursors.Hand
		Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
		Me.PictureBox7.Location = New System.Drawing.Point(512, 5)
		Me.PictureBox7.Name = "PictureBox7"
		Me.PictureBox7.Size = New System.Drawing.Size(43, 29)
		Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.PictureBox7.TabIndex = 68
		Me.PictureBox7.TabStop = False
		Me.ToolTip1.SetToolTip(Me.PictureBox7, "Tiếng Việt")
		'
		'PictureBox8
		'
		Me.PictureBox8.BackColor = System.Drawing.Color.DimGray
		Me.PictureBox8.Cursor = System.Windows.Forms.Cursors.Hand
		Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
		Me.PictureBox8.Location = New System.Drawing.Point(371, 5)
		Me.PictureBox8.Name = "PictureBox8"
		Me.PictureBox8.Size = New System.Drawing.Size(43, 29)
		Me.PictureBox8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.PictureBox8.TabIndex = 69
		Me.PictureBox8.TabStop = False
		Me.ToolTip1.SetToolTip(Me.PictureBox8, "Italiano")
		'
		'PictureBox9
		'
		Me.PictureBox9.BackColor = System.Drawing.Color.DimGray
		Me.PictureBox9.Cursor = System.Windows.Forms.Cursors.Hand
		Me.PictureBox9.Image = CType(resources.GetObject("PictureBox9.Image"), System.Drawing.Image)
		Me.PictureBox9.Location = New System.Drawing.Point(585, 5)
		Me.PictureBox9.Name = "PictureBox9"
		Me.PictureBox9.Size = New System.Drawing.Size(43, 29)
		Me.PictureBox9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.PictureBox9.TabIndex = 71
		Me.PictureBox9.TabStop = False
		Me.ToolTip1.SetToolTip(Me.PictureBox9, "中文")
		'
		'PictureBox10
		'
		Me.PictureBox10.BackColor = System.Drawing.Color.DimGray
		Me.PictureBox10.Cursor = System.Windows.Forms.Cursors.Hand
		Me.PictureBox10.Image = CType(resources.GetObject("PictureBox10.Image"), System.Drawing.Image)
		Me.PictureBox10.Location = New System.Drawing.Point(442, 5)
		Me.PictureBox10.Name = "PictureBox10"
		Me.PictureBox10.Size = New System.Drawing.Size(43, 29)
		Me.PictureBox10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.PictureBox10.TabIndex = 73
		Me.PictureBox10.TabStop = False
		Me.ToolTip1.SetToolTip(Me.PictureBox10, "Român")
		'
		'RadioButton1
		'
		Me.RadioButton1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.RadioButton1.Location = New System.Drawing.Point(-10, 10)
		Me.RadioButton1.Name = "RadioButton1"
		Me.RadioButton1.Size = New System.Drawing.Size(26, 16)
		Me.RadioButton1.TabIndex = 0
		Me.RadioButton1.UseVisualStyleBackColor = True
		'
		'RadioButton2
		'
		Me.RadioButton2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.RadioButton2.Location = New System.Drawing.Point(60, 10)
		Me.RadioButton2.Name = "RadioButton2"
		Me.RadioButton2.Size = New System.Drawing.Size(26, 16)
		Me.RadioButton2.TabIndex = 0
		Me.RadioButton2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.RadioButton2.UseVisualStyleBackColor = True
		'
		'RadioButton3
		'
		Me.RadioButton3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.RadioButton3.Location = New System.Drawing.Point(130, 10)
		Me.RadioButton3.Name = "RadioButton3"
		Me.RadioButton3.Size = New System.Drawing.Size(26, 16)
		Me.RadioButton3.TabIndex = 0
		Me.RadioButton3.UseVisualStyleBackColor = True
		'
		'RadioButton4
		'
		Me.RadioButton4.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.RadioButton4.Location = New System.Drawing.Point(201, 10)
		Me.RadioButton4.Name = "RadioButton4"
		Me.RadioButton4.Size = New System.Drawing.Size(26, 16)
		Me.RadioButton4.TabIndex = 0
		Me.RadioButton4.UseVisualStyleBackColor = True
		'
		'RadioButton5
		'
		Me.RadioButton5.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.RadioButton5.Location = New System.Drawing.Point(273, 10)
		Me.RadioButton5.Name = "RadioButton5"
		Me.RadioButton5.Size = New System.Drawing.Size(26, 16)
		Me.RadioButton5.TabIndex = 65
		Me.RadioButton5.UseVisualStyleBackColor = True
		'
		'RadioButton6
		'
		Me.RadioButton6.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.RadioButton6.Location = New System.Drawing.Point(556, 10)
		Me.RadioButton6.Name = "RadioButton6"
		Me.RadioButton6.Size = New System.Drawing.Size(26, 16)
		Me.RadioButton6.TabIndex = 70
		Me.RadioButton6.UseVisualStyleBackColor = True
		'
		'RadioButton7
		'
		Me.RadioButton7.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.RadioButton7.Location = New System.Drawing.Point(483, 10)
		Me.RadioButton7.Name = "RadioButton7"
		Me.RadioButton7.Size = New System.Drawing.Size(26, 16)
		Me.RadioButton7.TabIndex = 67
		Me.RadioButton7.UseVisualStyleBackColor = True
		'
		'RadioButton8
		'
		Me.RadioButton8.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.RadioButton8.Location = New System.Drawing.Point(343, 10)
		Me.RadioButton8.Name = "RadioButton8"
		Me.RadioButton8.Size = New System.Drawing.Size(26, 16)
		Me.RadioButton8.TabIndex = 66
		Me.RadioButton8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.RadioButton8.UseVisualStyleBackColor = True
		'
		'RadioButton9
		'
		Me.RadioButton9.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.RadioButton9.Location = New System.Drawing.Point(414, 10)
		Me.RadioButton9.Name = "RadioButton9"
		Me.RadioButton9.Size = New System.Drawing.Size(26, 16)
		Me.RadioButton9.TabIndex = 72
		Me.RadioButton9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.RadioButton9.UseVisualStyleBackColor = True
		'
		'PictureBox1
		'
		Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
		Me.PictureBox1.Location = New System.Drawing.Point(77, 1)
		Me.PictureBox1.Name = "PictureBox1"
		Me.PictureBox1.Size = New System.Drawing.Size(376, 336)
		Me.PictureBox1.TabIndex = 49
		Me.PictureBox1.TabStop = False
		'
		'PictureBox11
		'
		Me.PictureBox11.Cursor = System.Windows.Forms.Cursors.No
		Me.PictureBox11.Image = CType(resources.GetObject("PictureBox11.Image"), System.Drawing.Image)
		Me.PictureBox11.Location = New System.Drawing.Point(-1, 91)
		Me.PictureBox11.Margin = New System.Windows.Forms.Padding(0)
		Me.PictureBox11.Name = "PictureBox11"
		Me.PictureBox11.Size = New System.Drawing.Size(80, 168)
		Me.PictureBox11.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.PictureBox11.TabIndex = 76
		Me.PictureBox11.TabStop = False
		'
		'PictureBox12
		'
		Me.PictureBox12.BackColor = System.Drawing.Color.Transparent
		Me.PictureBox12.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
		Me.PictureBox12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.PictureBox12.Cursor = System.Windows.Forms.Cursors.Hand
		Me.PictureBox12.Image = CType(resources.GetObject("PictureBox12.Image"), System.Drawing.Image)
		Me.PictureBox12.InitialImage = CType(resources.GetObject("PictureBox12.InitialImage"), System.Drawing.Image)
		Me.PictureBox12.Location = New System.Drawing.Point(610, 399)
		Me.PictureBox12.Name = "PictureBox12"
		Me.PictureBox12.Size = New System.Drawing.Size(26, 26)
		Me.PictureBox12.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.PictureBox12.TabIndex = 75
		Me.PictureBox12.TabStop = False
		'
		'RichTextBox1
		'
		Me.RichTextBox1.BackColor = System.Drawing.Color.Black
		Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.RichTextBox1.Location = New System.Drawing.Point(458, 1)
		Me.RichTextBox1.Name = "RichTextBox1"
		Me.RichTextBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
		Me.RichTextBox1.Size = New System.Drawing.Size(181, 310)
		Me.RichTextBox1.TabIndex = 48
		Me.RichTextBox1.Text = ""
		'
		'Timer1
		'
		'
		'Splash
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
		Me.BackColor = System.Drawing.Color.Black
		Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
		Me.ClientSize = New System.Drawing.Size(643, 440)
		Me.ControlBox = False
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Button1)
		Me.Controls.Add(Me.Button2)
		Me.Controls.Add(Me.Button3)
		Me.Controls.Add(Me.Button4)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.Label7)
		Me.Controls.Add(Me.Label8)
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.PictureBox1)
		Me.Controls.Add(Me.PictureBox11)
		Me.Controls.Add(Me.PictureBox12)
		Me.Controls.Add(Me.RichTextBox1)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
		Me.ForeColor = System.Drawing.Color.Black
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "Splash"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Panel1.ResumeLayout(False)
		CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

	Friend WithEvents Button1 As Button
	Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
	Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Panel1 As Panel
	Friend WithEvents PictureBox1 As PictureBox
	Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents PictureBox5 As PictureBox
    Friend WithEvents PictureBox6 As PictureBox
    Friend WithEvents PictureBox7 As PictureBox
    Friend WithEvents PictureBox8 As PictureBox
    Friend WithEvents PictureBox9 As PictureBox
    Friend WithEvents PictureBox10 As PictureBox
    Friend WithEvents PictureBox11 As PictureBox
    Friend WithEvents PictureBox12 As PictureBox
    Friend WithEvents RadioButton1 As RadioButton
	Friend WithEvents RadioButton2 As RadioButton
    Friend WithEvents RadioButton3 As RadioButton
    Friend WithEvents RadioButton4 As RadioButton
    Friend WithEvents RadioButton5 As RadioButton
    Friend WithEvents RadioButton6 As RadioButton
    Friend WithEvents RadioButton7 As RadioButton
    Friend WithEvents RadioButton8 As RadioButton
    Friend WithEvents RadioButton9 As RadioButton
    Friend WithEvents RichTextBox1 As RichTextBox
    Friend WithEvents Timer1 As Timer
    Friend WithEvents ToolTip1 As ToolTip
End Class
