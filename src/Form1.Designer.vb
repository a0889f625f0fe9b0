Partial Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents BoutonStockageIcone5X As Button
    Friend WithEvents BtnAddPt As Button
    Friend WithEvents BtnAlignerPoints As Button
    Friend WithEvents BtnIdenElem As Button
    Friend WithEvents BtnMovePt As Button
    Friend WithEvents BtnNewDigit As Button
    Friend WithEvents BtnRemElem As Button
    Friend WithEvents BtnRemPt As Button
    Friend WithEvents BtnSearch As Button
    Friend WithEvents BtnStopDigit As Button
    Friend WithEvents BtnZoomIn As Button
    Friend WithEvents BtnZoomOut As Button
    Friend WithEvents BtnZoom1X As Button
    Friend WithEvents BtnZoom10X As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents Button5 As Button
    Friend WithEvents Button6 As Button
    Friend WithEvents Button7 As Button
    Friend WithEvents Button8 As Button
    Friend WithEvents Button9 As Button
    Friend WithEvents Button10 As Button
    Friend WithEvents Button11 As Button
    Friend WithEvents Button12 As Button
    Friend WithEvents Button13 As Button
    Friend WithEvents Button14 As Button
    Friend WithEvents Button15 As Button
    Friend WithEvents Button16 As Button
    Friend WithEvents Button17 As Button
    Friend WithEvents Button18 As Button
    Friend WithEvents Button19 As Button
    Friend WithEvents Button20 As Button
    Friend WithEvents Button21 As Button
    Friend WithEvents Button22 As Button
    Friend WithEvents Button23 As Button
    Friend WithEvents Button24 As Button
    Friend WithEvents Button25 As Button
    Friend WithEvents Button26 As Button
    Friend WithEvents Button27 As Button
    Friend WithEvents Button28 As Button

    Friend WithEvents Button29 As System.Windows.Forms.Button
    Friend WithEvents Button30 As System.Windows.Forms.Button
    Friend WithEvents Button31 As System.Windows.Forms.Button
    Friend WithEvents Button32 As System.Windows.Forms.Button
    Friend WithEvents Button33 As System.Windows.Forms.Button
    Friend WithEvents Button34 As System.Windows.Forms.Button
    Friend WithEvents Button35 As System.Windows.Forms.Button
    Friend WithEvents Button36 As System.Windows.Forms.Button
    Friend WithEvents Button37 As System.Windows.Forms.Button
    Friend WithEvents Button38 As System.Windows.Forms.Button
    Friend WithEvents Button39 As System.Windows.Forms.Button
    Friend WithEvents Button40 As System.Windows.Forms.Button
    Friend WithEvents Button41 As System.Windows.Forms.Button
    Friend WithEvents Button42 As System.Windows.Forms.Button
    Friend WithEvents Button43 As System.Windows.Forms.Button
    Friend WithEvents Button44 As System.Windows.Forms.Button
    Friend WithEvents Button45 As System.Windows.Forms.Button
    Friend WithEvents Button46 As System.Windows.Forms.Button
    Friend WithEvents Button47 As System.Windows.Forms.Button
    Friend WithEvents Button48 As System.Windows.Forms.Button
    Friend WithEvents Button49 As System.Windows.Forms.Button
    Friend WithEvents Button50 As System.Windows.Forms.Button
    Friend WithEvents Button51 As System.Windows.Forms.Button
    Friend WithEvents Button52 As System.Windows.Forms.Button
    Friend WithEvents Button53 As System.Windows.Forms.Button
    Friend WithEvents Button57 As System.Windows.Forms.Button
    Friend WithEvents Button59 As System.Windows.Forms.Button
    Friend WithEvents Button60 As System.Windows.Forms.Button
    Friend WithEvents Button61 As System.Windows.Forms.Button
    Friend WithEvents Button62 As System.Windows.Forms.Button
    Friend WithEvents Button65 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox9 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox10 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckedListBox2 As System.Windows.Forms.CheckedListBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents ColorDialog2 As System.Windows.Forms.ColorDialog
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox

    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox18 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox19 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox20 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox21 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox22 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox23 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox24 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox26 As System.Windows.Forms.GroupBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox

    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox3 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox4 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox5 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox6 As System.Windows.Forms.ListBox
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown5 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown6 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown7 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents PanelBoutons As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton9 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton10 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton11 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton12 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton13 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton15 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton16 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton17 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton18 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton19 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton20 As System.Windows.Forms.RadioButton

    Friend WithEvents RadioButton21 As RadioButton
    Friend WithEvents RadioButton22 As RadioButton
    Friend WithEvents RadioButton23 As RadioButton
    Friend WithEvents RadioButton24 As RadioButton
    Friend WithEvents RadioButton25 As RadioButton
    Friend WithEvents RadioButton26 As RadioButton
    Friend WithEvents RadioButton27 As RadioButton
    Friend WithEvents RadioButton28 As RadioButton
    Friend WithEvents RadioButton29 As RadioButton
    Friend WithEvents RadioButton30 As RadioButton
    Friend WithEvents RadioButton32 As RadioButton
    Friend WithEvents RadioButton34 As RadioButton
    Friend WithEvents RadioButton35 As RadioButton
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents TextBox4 As TextBox
    Friend WithEvents TextBox5 As TextBox
    Friend WithEvents TextBox6 As TextBox
    Friend WithEvents TextBox7 As TextBox
    Friend WithEvents TextBox8 As TextBox
    Friend WithEvents TextBox9 As TextBox
    Friend WithEvents CheckBox11 As CheckBox
    Friend WithEvents Button54 As Button
    Friend WithEvents GroupBox30 As GroupBox
    Friend WithEvents Button71 As Button
    Friend WithEvents Button70 As Button
    Friend WithEvents ListBox10 As ListBox
    Friend WithEvents RadioButton14 As RadioButton
    Friend WithEvents Button55 As Button
    Friend WithEvents ToolTip1 As ToolTip

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.BoutonStockageIcone5X = New System.Windows.Forms.Button()
        Me.BtnAddPt = New System.Windows.Forms.Button()
        Me.BtnAlignerPoints = New System.Windows.Forms.Button()
        Me.BtnIdenElem = New System.Windows.Forms.Button()
        Me.BtnMovePt = New System.Windows.Forms.Button()
        Me.BtnNewDigit = New System.Windows.Forms.Button()
        Me.BtnRemElem = New System.Windows.Forms.Button()
        Me.BtnRemPt = New System.Windows.Forms.Button()
        Me.BtnSearch = New System.Windows.Forms.Button()
        Me.BtnStopDigit = New System.Windows.Forms.Button()
        Me.BtnZoom10X = New System.Windows.Forms.Button()
        Me.BtnZoom1X = New System.Windows.Forms.Button()
        Me.BtnZoomIn = New System.Windows.Forms.Button()
        Me.BtnZoomOut = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.Button29 = New System.Windows.Forms.Button()
        Me.Button30 = New System.Windows.Forms.Button()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.Button32 = New System.Windows.Forms.Button()
        Me.Button33 = New System.Windows.Forms.Button()
        Me.Button34 = New System.Windows.Forms.Button()
        Me.Button35 = New System.Windows.Forms.Button()
        Me.Button36 = New System.Windows.Forms.Button()
        Me.Button37 = New System.Windows.Forms.Button()
        Me.Button38 = New System.Windows.Forms.Button()
        Me.Button39 = New System.Windows.Forms.Button()
        Me.Button40 = New System.Windows.Forms.Button()
        Me.Button41 = New System.Windows.Forms.Button()
        Me.Button42 = New System.Windows.Forms.Button()
        Me.Button43 = New System.Windows.Forms.Button()
        Me.Button44 = New System.Windows.Forms.Button()
        Me.Button45 = New System.Windows.Forms.Button()
        Me.Button46 = New System.Windows.Forms.Button()
        Me.Button47 = New System.Windows.Forms.Button()
        Me.Button48 = New System.Windows.Forms.Button()
        Me.Button49 = New System.Windows.Forms.Button()
        Me.Button50 = New System.Windows.Forms.Button()
        Me.Button51 = New System.Windows.Forms.Button()
        Me.Button52 = New System.Windows.Forms.Button()
        Me.Button53 = New System.Windows.Forms.Button()
        Me.Button57 = New System.Windows.Forms.Button()
        Me.Button59 = New System.Windows.Forms.Button()
        Me.Button60 = New System.Windows.Forms.Button()
        Me.Button61 = New System.Windows.Forms.Button()
        Me.Button62 = New System.Windows.Forms.Button()
        Me.Button65 = New System.Windows.Forms.Button()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.CheckBox10 = New System.Windows.Forms.CheckBox()
        Me.CheckedListBox2 = New System.Windows.Forms.CheckedListBox()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.ColorDialog2 = New System.Windows.Forms.ColorDialog()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.RadioButton35 = New System.Windows.Forms.RadioButton()
        Me.RadioButton34 = New System.Windows.Forms.RadioButton()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.RadioButton29 = New System.Windows.Forms.RadioButton()
        Me.RadioButton30 = New System.Windows.Forms.RadioButton()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.NumericUpDown6 = New System.Windows.Forms.NumericUpDown()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.NumericUpDown5 = New System.Windows.Forms.NumericUpDown()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.GroupBox23 = New System.Windows.Forms.GroupBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ListBox6 = New System.Windows.Forms.ListBox()
        Me.GroupBox22 = New System.Windows.Forms.GroupBox()
        Me.RadioButton19 = New System.Windows.Forms.RadioButton()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.RadioButton27 = New System.Windows.Forms.RadioButton()
        Me.RadioButton28 = New System.Windows.Forms.RadioButton()
        Me.GroupBox19 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ListBox5 = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RadioButton24 = New System.Windows.Forms.RadioButton()
        Me.RadioButton25 = New System.Windows.Forms.RadioButton()
        Me.RadioButton26 = New System.Windows.Forms.RadioButton()
        Me.GroupBox20 = New System.Windows.Forms.GroupBox()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox18 = New System.Windows.Forms.GroupBox()
        Me.ListBox4 = New System.Windows.Forms.ListBox()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.RadioButton18 = New System.Windows.Forms.RadioButton()
        Me.RadioButton17 = New System.Windows.Forms.RadioButton()
        Me.RadioButton23 = New System.Windows.Forms.RadioButton()
        Me.RadioButton22 = New System.Windows.Forms.RadioButton()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Button55 = New System.Windows.Forms.Button()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.NumericUpDown7 = New System.Windows.Forms.NumericUpDown()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.RadioButton12 = New System.Windows.Forms.RadioButton()
        Me.RadioButton10 = New System.Windows.Forms.RadioButton()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.RadioButton11 = New System.Windows.Forms.RadioButton()
        Me.RadioButton15 = New System.Windows.Forms.RadioButton()
        Me.PanelBoutons = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.GroupBox26 = New System.Windows.Forms.GroupBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.RadioButton14 = New System.Windows.Forms.RadioButton()
        Me.RadioButton13 = New System.Windows.Forms.RadioButton()
        Me.RadioButton32 = New System.Windows.Forms.RadioButton()
        Me.RadioButton16 = New System.Windows.Forms.RadioButton()
        Me.RadioButton21 = New System.Windows.Forms.RadioButton()
        Me.RadioButton20 = New System.Windows.Forms.RadioButton()
        Me.GroupBox24 = New System.Windows.Forms.GroupBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.RadioButton7 = New System.Windows.Forms.RadioButton()
        Me.RadioButton8 = New System.Windows.Forms.RadioButton()
        Me.RadioButton9 = New System.Windows.Forms.RadioButton()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.GroupBox30 = New System.Windows.Forms.GroupBox()
        Me.Button71 = New System.Windows.Forms.Button()
        Me.Button70 = New System.Windows.Forms.Button()
        Me.ListBox10 = New System.Windows.Forms.ListBox()
        Me.Button54 = New System.Windows.Forms.Button()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.ListBox3 = New System.Windows.Forms.ListBox()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel8.SuspendLayout()
        CType(Me.NumericUpDown6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox23.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.GroupBox22.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.GroupBox20.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        CType(Me.NumericUpDown7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.PanelBoutons.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox26.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.GroupBox24.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox11.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox30.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'BoutonStockageIcone5X
        Me.BoutonStockageIcone5X.BackColor = System.Drawing.Color.White
        Me.BoutonStockageIcone5X.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BoutonStockageIcone5X.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BoutonStockageIcone5X.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BoutonStockageIcone5X.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.BoutonStockageIcone5X.ForeColor = System.Drawing.Color.Black
        Me.BoutonStockageIcone5X.Image = CType(resources.GetObject("BoutonStockageIcone5X.Image"), System.Drawing.Image)
        Me.BoutonStockageIcone5X.Location = New System.Drawing.Point(11, 869)
        Me.BoutonStockageIcone5X.Name = "BoutonStockageIcone5X"
        Me.BoutonStockageIcone5X.Size = New System.Drawing.Size(38, 38)
        Me.BoutonStockageIcone5X.TabIndex = 17
        Me.BoutonStockageIcone5X.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.BoutonStockageIcone5X.UseVisualStyleBackColor = False
        Me.BoutonStockageIcone5X.Visible = False
        'BtnAddPt
        Me.BtnAddPt.BackColor = System.Drawing.Color.White
        Me.BtnAddPt.BackgroundImage = CType(resources.GetObject("BtnAddPt.BackgroundImage"), System.Drawing.Image)
        Me.BtnAddPt.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BtnAddPt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAddPt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAddPt.ForeColor = System.Drawing.Color.LightBlue
        Me.BtnAddPt.Location = New System.Drawing.Point(41, 41)
        Me.BtnAddPt.Name = "BtnAddPt"
        Me.BtnAddPt.Size = New System.Drawing.Size(38, 38)
        Me.BtnAddPt.TabIndex = 4
        Me.BtnAddPt.UseVisualStyleBackColor = False
        'BtnAlignerPoints
        Me.BtnAlignerPoints.BackColor = System.Drawing.Color.White
        Me.BtnAlignerPoints.BackgroundImage = CType(resources.GetObject("BtnAlignerPoints.BackgroundImage"), System.Drawing.Image)
        Me.BtnAlignerPoints.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnAlignerPoints.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAlignerPoints.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAlignerPoints.ForeColor = System.Drawing.Color.LightBlue
        Me.BtnAlignerPoints.Location = New System.Drawing.Point(193, 3)
        Me.BtnAlignerPoints.Name = "BtnAlignerPoints"
        Me.BtnAlignerPoints.Size = New System.Drawing.Size(38, 38)
        Me.BtnAlignerPoints.TabIndex = 11
        Me.BtnAlignerPoints.UseVisualStyleBackColor = False
        'BtnIdenElem
        Me.BtnIdenElem.BackColor = System.Drawing.Color.White
        Me.BtnIdenElem.BackgroundImage = CType(resources.GetObject("BtnIdenElem.BackgroundImage"), System.Drawing.Image)
        Me.BtnIdenElem.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnIdenElem.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnIdenElem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnIdenElem.ForeColor = System.Drawing.Color.LightBlue
        Me.BtnIdenElem.Location = New System.Drawing.Point(155, 41)
        Me.BtnIdenElem.Name = "BtnIdenElem"
        Me.BtnIdenElem.Size = New System.Drawing.Size(38, 38)
        Me.BtnIdenElem.TabIndex = 7
        Me.BtnIdenElem.UseVisualStyleBackColor = False
        'BtnMovePt
        Me.BtnMovePt.BackColor = System.Drawing.Color.White
        Me.BtnMovePt.BackgroundImage = CType(resources.GetObject("BtnMovePt.BackgroundImage"), System.Drawing.Image)
        Me.BtnMovePt.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BtnMovePt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnMovePt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMovePt.ForeColor = System.Drawing.Color.LightBlue
        Me.BtnMovePt.Location = New System.Drawing.Point(3, 41)
        Me.BtnMovePt.Name = "BtnMovePt"
        Me.BtnMovePt.Size = New System.Drawing.Size(38, 38)
        Me.BtnMovePt.TabIndex = 3
        Me.BtnMovePt.UseVisualStyleBackColor = False
        'BtnNewDigit
        Me.BtnNewDigit.BackColor = System.Drawing.Color.White
        Me.BtnNewDigit.BackgroundImage = CType(resources.GetObject("BtnNewDigit.BackgroundImage"), System.Drawing.Image)
        Me.BtnNewDigit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BtnNewDigit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnNewDigit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnNewDigit.ForeColor = System.Drawing.Color.LightBlue
        Me.BtnNewDigit.Location = New System.Drawing.Point(155, 3)
        Me.BtnNewDigit.Name = "BtnNewDigit"
        Me.BtnNewDigit.Size = New System.Drawing.Size(38, 38)
        Me.BtnNewDigit.TabIndex = 2
        Me.BtnNewDigit.UseVisualStyleBackColor = False
        'BtnRemElem
        Me.BtnRemElem.BackColor = System.Drawing.Color.White
        Me.BtnRemElem.BackgroundImage = CType(resources.GetObject("BtnRemElem.BackgroundImage"), System.Drawing.Image)
        Me.BtnRemElem.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BtnRemElem.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnRemElem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnRemElem.ForeColor = System.Drawing.Color.LightBlue
        Me.BtnRemElem.Location = New System.Drawing.Point(117, 41)
        Me.BtnRemElem.Name = "BtnRemElem"
        Me.BtnRemElem.Size = New System.Drawing.Size(38, 38)
        Me.BtnRemElem.TabIndex = 6
        Me.BtnRemElem.UseVisualStyleBackColor = False
        'BtnRemPt
        Me.BtnRemPt.BackColor = System.Drawing.Color.White
        Me.BtnRemPt.BackgroundImage = CType(resources.GetObject("BtnRemPt.BackgroundImage"), System.Drawing.Image)
        Me.BtnRemPt.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BtnRemPt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnRemPt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnRemPt.ForeColor = System.Drawing.Color.LightBlue
        Me.BtnRemPt.Location = New System.Drawing.Point(79, 41)
        Me.BtnRemPt.Name = "BtnRemPt"
        Me.BtnRemPt.Size = New System.Drawing.Size(38, 38)
        Me.BtnRemPt.TabIndex = 5
        Me.BtnRemPt.UseVisualStyleBackColor = False
        'BtnSearch
        Me.BtnSearch.BackColor = System.Drawing.Color.White
        Me.BtnSearch.BackgroundImage = CType(resources.GetObject("BtnSearch.BackgroundImage"), System.Drawing.Image)
        Me.BtnSearch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnSearch.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSearch.ForeColor = System.Drawing.Color.LightBlue
        Me.BtnSearch.Location = New System.Drawing.Point(193, 41)
        Me.BtnSearch.Name = "BtnSearch"
        Me.BtnSearch.Size = New System.Drawing.Size(38, 38)
        Me.BtnSearch.TabIndex = 8
        Me.BtnSearch.UseVisualStyleBackColor = False
        'BtnStopDigit
        Me.BtnStopDigit.BackColor = System.Drawing.Color.White
        Me.BtnStopDigit.BackgroundImage = CType(resources.GetObject("BtnStopDigit.BackgroundImage"), System.Drawing.Image)
        Me.BtnStopDigit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnStopDigit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnStopDigit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnStopDigit.ForeColor = System.Drawing.Color.LightBlue
        Me.BtnStopDigit.Location = New System.Drawing.Point(193, 3)
        Me.BtnStopDigit.Name = "BtnStopDigit"
        Me.BtnStopDigit.Size = New System.Drawing.Size(38, 38)
        Me.BtnStopDigit.TabIndex = 2
        Me.BtnStopDigit.UseVisualStyleBackColor = False
        'BtnZoom10X
        Me.BtnZoom10X.BackColor = System.Drawing.Color.White
        Me.BtnZoom10X.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BtnZoom10X.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnZoom10X.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnZoom10X.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.BtnZoom10X.ForeColor = System.Drawing.Color.Black
        Me.BtnZoom10X.Image = CType(resources.GetObject("BtnZoom10X.Image"), System.Drawing.Image)
        Me.BtnZoom10X.Location = New System.Drawing.Point(79, 3)
        Me.BtnZoom10X.Name = "BtnZoom10X"
        Me.BtnZoom10X.Size = New System.Drawing.Size(38, 38)
        Me.BtnZoom10X.TabIndex = 9
        Me.BtnZoom10X.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.BtnZoom10X.UseVisualStyleBackColor = False
        'BtnZoom1X
        Me.BtnZoom1X.BackColor = System.Drawing.Color.White
        Me.BtnZoom1X.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BtnZoom1X.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnZoom1X.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnZoom1X.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.BtnZoom1X.ForeColor = System.Drawing.Color.Black
        Me.BtnZoom1X.Image = CType(resources.GetObject("BtnZoom1X.Image"), System.Drawing.Image)
        Me.BtnZoom1X.Location = New System.Drawing.Point(117, 3)
        Me.BtnZoom1X.Name = "BtnZoom1X"
        Me.BtnZoom1X.Size = New System.Drawing.Size(38, 38)
        Me.BtnZoom1X.TabIndex = 10
        Me.BtnZoom1X.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.BtnZoom1X.UseVisualStyleBackColor = False
        'BtnZoomIn
        Me.BtnZoomIn.BackColor = System.Drawing.Color.White
        Me.BtnZoomIn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BtnZoomIn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnZoomIn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnZoomIn.ForeColor = System.Drawing.Color.LightBlue
        Me.BtnZoomIn.Image = CType(resources.GetObject("BtnZoomIn.Image"), System.Drawing.Image)
        Me.BtnZoomIn.Location = New System.Drawing.Point(3, 3)
        Me.BtnZoomIn.Name = "BtnZoomIn"
        Me.BtnZoomIn.Size = New System.Drawing.Size(38, 38)
        Me.BtnZoomIn.TabIndex = 0
        Me.BtnZoomIn.UseVisualStyleBackColor = False
        'BtnZoomOut
        Me.BtnZoomOut.BackColor = System.Drawing.Color.White
        Me.BtnZoomOut.BackgroundImage = CType(resources.GetObject("BtnZoomOut.BackgroundImage"), System.Drawing.Image)
        Me.BtnZoomOut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BtnZoomOut.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnZoomOut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnZoomOut.ForeColor = System.Drawing.Color.LightBlue
        Me.BtnZoomOut.Image = CType(resources.GetObject("BtnZoomOut.Image"), System.Drawing.Image)
        Me.BtnZoomOut.Location = New System.Drawing.Point(41, 3)
        Me.BtnZoomOut.Name = "BtnZoomOut"
        Me.BtnZoomOut.Size = New System.Drawing.Size(38, 38)
        Me.BtnZoomOut.TabIndex = 1
        Me.BtnZoomOut.UseVisualStyleBackColor = False
        'Button1
        Me.Button1.BackColor = System.Drawing.Color.Lime
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Button1.Location = New System.Drawing.Point(8, 21)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(205, 40)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Nouvelle digitalisation avec une image scannée du fond de carte"
        Me.Button1.UseVisualStyleBackColor = False
        'Button2
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Button2.Location = New System.Drawing.Point(2, 114)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(60, 20)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Ajouter"
        'Button3
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Button3.Location = New System.Drawing.Point(61, 114)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(62, 20)
        Me.Button3.TabIndex = 1
        Me.Button3.Text = "Supprimer"
        Me.Button3.Visible = False
        'Button4
        Me.Button4.BackColor = System.Drawing.Color.Lime
        Me.Button4.Location = New System.Drawing.Point(95, 56)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(78, 23)
        Me.Button4.TabIndex = 1
        Me.Button4.Text = "Valider"
        Me.Button4.UseVisualStyleBackColor = False
        'Button5
        Me.Button5.BackColor = System.Drawing.Color.Black
        Me.Button5.ForeColor = System.Drawing.Color.White
        Me.Button5.Location = New System.Drawing.Point(175, 56)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(60, 23)
        Me.Button5.TabIndex = 1
        Me.Button5.Text = "Annuler"
        Me.Button5.UseVisualStyleBackColor = False
        'Button6
        Me.Button6.BackColor = System.Drawing.Color.Black
        Me.Button6.ForeColor = System.Drawing.Color.White
        Me.Button6.Location = New System.Drawing.Point(120, 40)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(84, 23)
        Me.Button6.TabIndex = 1
        Me.Button6.Text = "Annuler"
        Me.Button6.UseVisualStyleBackColor = False
        'Button7
        Me.Button7.BackColor = System.Drawing.Color.Lime
        Me.Button7.Location = New System.Drawing.Point(25, 40)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(87, 23)
        Me.Button7.TabIndex = 1
        Me.Button7.Text = "Valider"
        Me.Button7.UseVisualStyleBackColor = False
        'Button8
        Me.Button8.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Button8.Location = New System.Drawing.Point(120, 73)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(116, 20)
        Me.Button8.TabIndex = 3
        Me.Button8.Text = "Redessiner"
        'Button9
        Me.Button9.BackColor = System.Drawing.Color.Lime
        Me.Button9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Button9.Location = New System.Drawing.Point(8, 69)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(205, 40)
        Me.Button9.TabIndex = 3
        Me.Button9.Text = "Modifier une digitalisation déjà enregistrée avec Lanlero"
        Me.Button9.UseVisualStyleBackColor = False
        'Button10
        Me.Button10.BackColor = System.Drawing.Color.Black
        Me.Button10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button10.ForeColor = System.Drawing.Color.White
        Me.Button10.Location = New System.Drawing.Point(175, 256)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(100, 23)
        Me.Button10.TabIndex = 1
        Me.Button10.Text = "Quitter"
        Me.Button10.UseVisualStyleBackColor = False
        'Button11
        Me.Button11.BackColor = System.Drawing.Color.CadetBlue
        Me.Button11.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Button11.ForeColor = System.Drawing.Color.White
        Me.Button11.Location = New System.Drawing.Point(128, 153)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(125, 21)
        Me.Button11.TabIndex = 54
        Me.Button11.Text = "Généralisation"
        Me.Button11.UseVisualStyleBackColor = False
        'Button12
        Me.Button12.BackColor = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.Button12.Location = New System.Drawing.Point(2, 199)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(35, 26)
        Me.Button12.TabIndex = 3
        Me.Button12.Text = ".ai"
        Me.Button12.UseVisualStyleBackColor = False
        'Button13
        Me.Button13.BackColor = System.Drawing.Color.Black
        Me.Button13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Button13.ForeColor = System.Drawing.Color.White
        Me.Button13.Location = New System.Drawing.Point(77, 252)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(87, 23)
        Me.Button13.TabIndex = 3
        Me.Button13.Text = "Quitter"
        Me.Button13.UseVisualStyleBackColor = False
        'Button14
        Me.Button14.BackColor = System.Drawing.Color.DarkSlateGray
        Me.Button14.ForeColor = System.Drawing.Color.White
        Me.Button14.Location = New System.Drawing.Point(2, 95)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(235, 23)
        Me.Button14.TabIndex = 4
        Me.Button14.Text = "Annuler l'action précédente"
        Me.Button14.UseVisualStyleBackColor = False
        'Button15
        Me.Button15.BackColor = System.Drawing.Color.Black
        Me.Button15.ForeColor = System.Drawing.Color.White
        Me.Button15.Location = New System.Drawing.Point(124, 40)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(87, 23)
        Me.Button15.TabIndex = 1
        Me.Button15.Text = "Fermer"
        Me.Button15.UseVisualStyleBackColor = False
        'Button16
        Me.Button16.BackColor = System.Drawing.Color.Lime
        Me.Button16.Location = New System.Drawing.Point(26, 40)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(87, 23)
        Me.Button16.TabIndex = 1
        Me.Button16.Text = "Valider"
        Me.Button16.UseVisualStyleBackColor = False
        'Button17
        Me.Button17.BackColor = System.Drawing.Color.Black
        Me.Button17.ForeColor = System.Drawing.Color.White
        Me.Button17.Location = New System.Drawing.Point(120, 75)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(113, 23)
        Me.Button17.TabIndex = 1
        Me.Button17.Text = "Fermer"
        Me.Button17.UseVisualStyleBackColor = False
        'Button18
        Me.Button18.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Button18.Location = New System.Drawing.Point(3, 73)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(116, 20)
        Me.Button18.TabIndex = 3
        Me.Button18.Text = "Couleur des surfaces"
        'Button19
        Me.Button19.BackColor = System.Drawing.Color.Lime
        Me.Button19.Location = New System.Drawing.Point(111, 158)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(87, 23)
        Me.Button19.TabIndex = 1
        Me.Button19.Text = "Valider"
        Me.Button19.UseVisualStyleBackColor = False
        'Button20
        Me.Button20.BackColor = System.Drawing.Color.Lime
        Me.Button20.Location = New System.Drawing.Point(6, 75)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(106, 23)
        Me.Button20.TabIndex = 1
        Me.Button20.Text = "Rechercher"
        Me.Button20.UseVisualStyleBackColor = False
        'Button21
        Me.Button21.BackColor = System.Drawing.Color.Lime
        Me.Button21.Location = New System.Drawing.Point(111, 105)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(87, 23)
        Me.Button21.TabIndex = 1
        Me.Button21.Text = "Valider"
        Me.Button21.UseVisualStyleBackColor = False
        'Button22
        Me.Button22.BackColor = System.Drawing.Color.LightCyan
        Me.Button22.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Button22.Location = New System.Drawing.Point(2, 134)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(81, 20)
        Me.Button22.TabIndex = 1
        Me.Button22.Text = "Centroïdes"
        Me.Button22.UseVisualStyleBackColor = False
        Me.Button22.Visible = False
        'Button23
        Me.Button23.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Button23.Location = New System.Drawing.Point(122, 114)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(66, 20)
        Me.Button23.TabIndex = 1
        Me.Button23.Text = "Renommer"
        Me.Button23.Visible = False
        'Button24
        Me.Button24.BackColor = System.Drawing.Color.Black
        Me.Button24.ForeColor = System.Drawing.Color.White
        Me.Button24.Location = New System.Drawing.Point(126, 54)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(87, 23)
        Me.Button24.TabIndex = 1
        Me.Button24.Text = "Annuler"
        Me.Button24.UseVisualStyleBackColor = False
        'Button25
        Me.Button25.BackColor = System.Drawing.Color.Lime
        Me.Button25.Location = New System.Drawing.Point(28, 54)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(87, 23)
        Me.Button25.TabIndex = 1
        Me.Button25.Text = "Valider"
        Me.Button25.UseVisualStyleBackColor = False
        'Button26
        Me.Button26.BackColor = System.Drawing.Color.Lime
        Me.Button26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button26.Location = New System.Drawing.Point(216, 46)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(100, 23)
        Me.Button26.TabIndex = 9
        Me.Button26.Text = "Valider"
        Me.Button26.UseVisualStyleBackColor = False
        'Button27
        Me.Button27.BackColor = System.Drawing.Color.Black
        Me.Button27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button27.ForeColor = System.Drawing.Color.White
        Me.Button27.Location = New System.Drawing.Point(216, 80)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(100, 24)
        Me.Button27.TabIndex = 8
        Me.Button27.Text = "Ne pas importer"
        Me.Button27.UseVisualStyleBackColor = False
        'Button28
        Me.Button28.BackColor = System.Drawing.Color.Yellow
        Me.Button28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button28.Location = New System.Drawing.Point(188, 257)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(75, 23)
        Me.Button28.TabIndex = 15
        Me.Button28.Text = "Appliquer"
        Me.Button28.UseVisualStyleBackColor = False
        'Button29
        Me.Button29.BackColor = System.Drawing.Color.Lime
        Me.Button29.Location = New System.Drawing.Point(191, 28)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(87, 23)
        Me.Button29.TabIndex = 3
        Me.Button29.Text = "Valider"
        Me.Button29.UseVisualStyleBackColor = False
        Me.Button29.Visible = False
        'Button30
        Me.Button30.BackColor = System.Drawing.Color.Yellow
        Me.Button30.Location = New System.Drawing.Point(65, 92)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(145, 24)
        Me.Button30.TabIndex = 12
        Me.Button30.Text = "Modifier les coordonnées"
        Me.Button30.UseVisualStyleBackColor = False
        'Button31
        Me.Button31.BackColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.Button31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Button31.Location = New System.Drawing.Point(35, 199)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(35, 26)
        Me.Button31.TabIndex = 5
        Me.Button31.Text = " .shp"
        Me.Button31.UseVisualStyleBackColor = False
        'Button32
        Me.Button32.BackColor = System.Drawing.Color.Lime
        Me.Button32.Location = New System.Drawing.Point(111, 199)
        Me.Button32.Name = "Button32"
        Me.Button32.Size = New System.Drawing.Size(35, 26)
        Me.Button32.TabIndex = 6
        Me.Button32.Text = " .mif"
        Me.Button32.UseVisualStyleBackColor = False
        'Button33
        Me.Button33.BackColor = System.Drawing.Color.LimeGreen
        Me.Button33.Location = New System.Drawing.Point(144, 199)
        Me.Button33.Name = "Button33"
        Me.Button33.Size = New System.Drawing.Size(35, 26)
        Me.Button33.TabIndex = 7
        Me.Button33.Text = " .txt"
        Me.Button33.UseVisualStyleBackColor = False
        'Button34
        Me.Button34.BackColor = System.Drawing.Color.LightCyan
        Me.Button34.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Button34.Location = New System.Drawing.Point(84, 134)
        Me.Button34.Name = "Button34"
        Me.Button34.Size = New System.Drawing.Size(81, 20)
        Me.Button34.TabIndex = 10
        Me.Button34.Text = "Enveloppes"
        Me.Button34.UseVisualStyleBackColor = False
        Me.Button34.Visible = False
        'Button35
        Me.Button35.BackColor = System.Drawing.Color.Lime
        Me.Button35.Location = New System.Drawing.Point(5, 57)
        Me.Button35.Name = "Button35"
        Me.Button35.Size = New System.Drawing.Size(87, 23)
        Me.Button35.TabIndex = 1
        Me.Button35.Text = "Valider"
        Me.Button35.UseVisualStyleBackColor = False
        'Button36
        Me.Button36.BackColor = System.Drawing.Color.LightCyan
        Me.Button36.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Button36.Location = New System.Drawing.Point(166, 134)
        Me.Button36.Name = "Button36"
        Me.Button36.Size = New System.Drawing.Size(87, 20)
        Me.Button36.TabIndex = 11
        Me.Button36.Text = "Regroupements"
        Me.Button36.UseVisualStyleBackColor = False
        Me.Button36.Visible = False
        'Button37
        Me.Button37.BackColor = System.Drawing.Color.Lime
        Me.Button37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Button37.ForeColor = System.Drawing.Color.Black
        Me.Button37.Location = New System.Drawing.Point(8, 101)
        Me.Button37.Name = "Button37"
        Me.Button37.Size = New System.Drawing.Size(87, 23)
        Me.Button37.TabIndex = 1
        Me.Button37.Text = "Valider"
        Me.Button37.UseVisualStyleBackColor = False
        'Button38
        Me.Button38.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Button38.Location = New System.Drawing.Point(187, 114)
        Me.Button38.Name = "Button38"
        Me.Button38.Size = New System.Drawing.Size(66, 20)
        Me.Button38.TabIndex = 12
        Me.Button38.Text = "Fusionner"
        Me.Button38.Visible = False
        'Button39
        Me.Button39.Location = New System.Drawing.Point(77, 268)
        Me.Button39.Name = "Button39"
        Me.Button39.Size = New System.Drawing.Size(87, 24)
        Me.Button39.TabIndex = 1
        Me.Button39.Text = "Fermer"
        'Button40
        Me.Button40.BackColor = System.Drawing.Color.Lime
        Me.Button40.Location = New System.Drawing.Point(77, 51)
        Me.Button40.Name = "Button40"
        Me.Button40.Size = New System.Drawing.Size(87, 24)
        Me.Button40.TabIndex = 1
        Me.Button40.Text = "Valider"
        Me.Button40.UseVisualStyleBackColor = False
        'Button41
        Me.Button41.BackColor = System.Drawing.Color.CadetBlue
        Me.Button41.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Button41.ForeColor = System.Drawing.Color.White
        Me.Button41.Location = New System.Drawing.Point(2, 172)
        Me.Button41.Name = "Button41"
        Me.Button41.Size = New System.Drawing.Size(125, 21)
        Me.Button41.TabIndex = 13
        Me.Button41.Text = "Georeferenzierung"
        Me.Button41.UseVisualStyleBackColor = False
        'Button42
        Me.Button42.BackColor = System.Drawing.Color.CadetBlue
        Me.Button42.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Button42.ForeColor = System.Drawing.Color.White
        Me.Button42.Location = New System.Drawing.Point(2, 153)
        Me.Button42.Name = "Button42"
        Me.Button42.Size = New System.Drawing.Size(125, 21)
        Me.Button42.TabIndex = 13
        Me.Button42.Text = "Points dans surfaces"
        Me.Button42.UseVisualStyleBackColor = False
        'Button43
        Me.Button43.BackColor = System.Drawing.Color.Lime
        Me.Button43.ForeColor = System.Drawing.Color.Black
        Me.Button43.Location = New System.Drawing.Point(7, 96)
        Me.Button43.Name = "Button43"
        Me.Button43.Size = New System.Drawing.Size(87, 23)
        Me.Button43.TabIndex = 1
        Me.Button43.Text = "Valider"
        Me.Button43.UseVisualStyleBackColor = False
        'Button44
        Me.Button44.BackColor = System.Drawing.Color.Black
        Me.Button44.ForeColor = System.Drawing.Color.White
        Me.Button44.Location = New System.Drawing.Point(146, 96)
        Me.Button44.Name = "Button44"
        Me.Button44.Size = New System.Drawing.Size(87, 23)
        Me.Button44.TabIndex = 17
        Me.Button44.Text = "Annuler"
        Me.Button44.UseVisualStyleBackColor = False
        'Button45
        Me.Button45.BackColor = System.Drawing.Color.Lime
        Me.Button45.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Button45.Location = New System.Drawing.Point(126, 14)
        Me.Button45.Name = "Button45"
        Me.Button45.Size = New System.Drawing.Size(45, 20)
        Me.Button45.TabIndex = 13
        Me.Button45.Text = "OK"
        Me.Button45.UseVisualStyleBackColor = False
        'Button46
        Me.Button46.BackColor = System.Drawing.Color.Lime
        Me.Button46.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Button46.Location = New System.Drawing.Point(209, 0)
        Me.Button46.Name = "Button46"
        Me.Button46.Size = New System.Drawing.Size(35, 20)
        Me.Button46.TabIndex = 14
        Me.Button46.Text = "OK"
        Me.Button46.UseVisualStyleBackColor = False
        'Button47
        Me.Button47.BackColor = System.Drawing.Color.Lime
        Me.Button47.Location = New System.Drawing.Point(56, 146)
        Me.Button47.Name = "Button47"
        Me.Button47.Size = New System.Drawing.Size(68, 23)
        Me.Button47.TabIndex = 6
        Me.Button47.Text = "Valider"
        Me.Button47.UseVisualStyleBackColor = False
        'Button48
        Me.Button48.BackColor = System.Drawing.Color.Black
        Me.Button48.ForeColor = System.Drawing.Color.White
        Me.Button48.Location = New System.Drawing.Point(130, 146)
        Me.Button48.Name = "Button48"
        Me.Button48.Size = New System.Drawing.Size(68, 23)
        Me.Button48.TabIndex = 10
        Me.Button48.Text = "Fermer"
        Me.Button48.UseVisualStyleBackColor = False
        'Button49
        Me.Button49.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Button49.Location = New System.Drawing.Point(3, 95)
        Me.Button49.Name = "Button49"
        Me.Button49.Size = New System.Drawing.Size(116, 20)
        Me.Button49.TabIndex = 9
        Me.Button49.Text = "Choisir couleur neutre"
        'Button50
        Me.Button50.BackColor = System.Drawing.Color.SteelBlue
        Me.Button50.ForeColor = System.Drawing.Color.White
        Me.Button50.Location = New System.Drawing.Point(124, 227)
        Me.Button50.Name = "Button50"
        Me.Button50.Size = New System.Drawing.Size(112, 23)
        Me.Button50.TabIndex = 13
        Me.Button50.Text = "Imprimer"
        Me.Button50.UseVisualStyleBackColor = False
        'Button51
        Me.Button51.BackColor = System.Drawing.Color.DarkSlateGray
        Me.Button51.ForeColor = System.Drawing.Color.White
        Me.Button51.Location = New System.Drawing.Point(2, 95)
        Me.Button51.Name = "Button51"
        Me.Button51.Size = New System.Drawing.Size(235, 23)
        Me.Button51.TabIndex = 19
        Me.Button51.Text = "Annuler dernier point"
        Me.Button51.UseVisualStyleBackColor = False
        Me.Button51.Visible = False
        'Button52
        Me.Button52.BackColor = System.Drawing.Color.SteelBlue
        Me.Button52.ForeColor = System.Drawing.Color.White
        Me.Button52.Location = New System.Drawing.Point(3, 227)
        Me.Button52.Name = "Button52"
        Me.Button52.Size = New System.Drawing.Size(112, 23)
        Me.Button52.TabIndex = 12
        Me.Button52.Text = "Sauvegarder copie"
        Me.Button52.UseVisualStyleBackColor = False
        'Button53
        Me.Button53.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Button53.Location = New System.Drawing.Point(68, 199)
        Me.Button53.Name = "Button53"
        Me.Button53.Size = New System.Drawing.Size(45, 26)
        Me.Button53.TabIndex = 18
        Me.Button53.Text = " .gpkg"
        Me.Button53.UseVisualStyleBackColor = False
        'Button57
        Me.Button57.Image = CType(resources.GetObject("Button57.Image"), System.Drawing.Image)
        Me.Button57.Location = New System.Drawing.Point(45, -2)
        Me.Button57.Name = "Button57"
        Me.Button57.Size = New System.Drawing.Size(21, 21)
        Me.Button57.TabIndex = 52
        Me.Button57.UseVisualStyleBackColor = True
        'Button59
        Me.Button59.Image = CType(resources.GetObject("Button59.Image"), System.Drawing.Image)
        Me.Button59.Location = New System.Drawing.Point(25, -2)
        Me.Button59.Name = "Button59"
        Me.Button59.Size = New System.Drawing.Size(21, 21)
        Me.Button59.TabIndex = 53
        Me.Button59.UseVisualStyleBackColor = True
        'Button60
        Me.Button60.BackColor = System.Drawing.Color.Black
        Me.Button60.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Button60.ForeColor = System.Drawing.Color.White
        Me.Button60.Location = New System.Drawing.Point(146, 101)
        Me.Button60.Name = "Button60"
        Me.Button60.Size = New System.Drawing.Size(87, 23)
        Me.Button60.TabIndex = 17
        Me.Button60.Text = "Annuler"
        Me.Button60.UseVisualStyleBackColor = False
        'Button61
        Me.Button61.BackColor = System.Drawing.Color.Black
        Me.Button61.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Button61.ForeColor = System.Drawing.Color.White
        Me.Button61.Location = New System.Drawing.Point(147, 57)
        Me.Button61.Name = "Button61"
        Me.Button61.Size = New System.Drawing.Size(87, 23)
        Me.Button61.TabIndex = 18
        Me.Button61.Text = "Annuler"
        Me.Button61.UseVisualStyleBackColor = False
        'Button62
        Me.Button62.BackColor = System.Drawing.Color.Black
        Me.Button62.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Button62.ForeColor = System.Drawing.Color.White
        Me.Button62.Location = New System.Drawing.Point(172, 14)
        Me.Button62.Name = "Button62"
        Me.Button62.Size = New System.Drawing.Size(79, 20)
        Me.Button62.TabIndex = 15
        Me.Button62.Text = "Annuler"
        Me.Button62.UseVisualStyleBackColor = False
        'Button65
        Me.Button65.BackColor = System.Drawing.Color.Lime
        Me.Button65.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Button65.ForeColor = System.Drawing.Color.Blue
        Me.Button65.Location = New System.Drawing.Point(68, 202)
        Me.Button65.Name = "Button65"
        Me.Button65.Size = New System.Drawing.Size(78, 23)
        Me.Button65.TabIndex = 11
        Me.Button65.Text = "Valider"
        Me.Button65.UseVisualStyleBackColor = False
        'CheckBox1
        Me.CheckBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.CheckBox1.Location = New System.Drawing.Point(120, 40)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(117, 16)
        Me.CheckBox1.TabIndex = 2
        Me.CheckBox1.Text = "Identifiants"
        'CheckBox2
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.CheckBox2.Location = New System.Drawing.Point(120, 8)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(117, 16)
        Me.CheckBox2.TabIndex = 2
        Me.CheckBox2.Text = "Image scannée"
        'CheckBox3
        Me.CheckBox3.Checked = True
        Me.CheckBox3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.CheckBox3.Location = New System.Drawing.Point(4, 40)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(114, 16)
        Me.CheckBox3.TabIndex = 2
        Me.CheckBox3.Text = "Sonorisation"
        'CheckBox4
        Me.CheckBox4.Checked = True
        Me.CheckBox4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.CheckBox4.Location = New System.Drawing.Point(120, 24)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(117, 16)
        Me.CheckBox4.TabIndex = 2
        Me.CheckBox4.Text = "Marques de points"
        'CheckBox5
        Me.CheckBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.CheckBox5.Location = New System.Drawing.Point(4, 57)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(228, 16)
        Me.CheckBox5.TabIndex = 2
        Me.CheckBox5.Text = "Toujours recalculer centroïde après modification"
        'CheckBox6
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Checked = True
        Me.CheckBox6.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox6.ForeColor = System.Drawing.Color.Black
        Me.CheckBox6.Location = New System.Drawing.Point(9, 79)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(227, 21)
        Me.CheckBox6.TabIndex = 19
        Me.CheckBox6.Text = "Supprimer le numéro d'élement"
        Me.CheckBox6.UseVisualStyleBackColor = True
        'CheckBox7
        Me.CheckBox7.Checked = True
        Me.CheckBox7.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.CheckBox7.Location = New System.Drawing.Point(120, 97)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(118, 16)
        Me.CheckBox7.TabIndex = 10
        Me.CheckBox7.Text = "Utiliser couleur neutre"
        'CheckBox8
        Me.CheckBox8.Checked = True
        Me.CheckBox8.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.CheckBox8.Location = New System.Drawing.Point(3, 117)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(250, 16)
        Me.CheckBox8.TabIndex = 11
        Me.CheckBox8.Text = "Voir les points des tracés  visibles en couleur neutre"
        'CheckBox9
        Me.CheckBox9.Checked = True
        Me.CheckBox9.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox9.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.CheckBox9.Location = New System.Drawing.Point(3, 92)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(244, 20)
        Me.CheckBox9.TabIndex = 19
        Me.CheckBox9.Text = "ne pas généraliser les contours extérieurs"
        Me.CheckBox9.UseVisualStyleBackColor = True
        'CheckBox10
        Me.CheckBox10.Checked = True
        Me.CheckBox10.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox10.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.CheckBox10.Location = New System.Drawing.Point(6, 163)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(228, 16)
        Me.CheckBox10.TabIndex = 17
        Me.CheckBox10.Text = "Exporter les coordonnées géoréférencées"
        'CheckedListBox2
        Me.CheckedListBox2.CheckOnClick = True
        Me.CheckedListBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CheckedListBox2.Location = New System.Drawing.Point(2, 19)
        Me.CheckedListBox2.Name = "CheckedListBox2"
        Me.CheckedListBox2.Size = New System.Drawing.Size(37, 94)
        Me.CheckedListBox2.TabIndex = 0
        Me.CheckedListBox2.ThreeDCheckBoxes = True
        'ComboBox1
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(137, -1)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(46, 25)
        Me.ComboBox1.TabIndex = 1
        'ComboBox2
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(0, 28)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(179, 25)
        Me.ComboBox2.TabIndex = 14
        'DataGridView1
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.DataGridView1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.LightCyan
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.LightCyan
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.LightCyan
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.LightCyan
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.LightCyan
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridView1.GridColor = System.Drawing.Color.Blue
        Me.DataGridView1.Location = New System.Drawing.Point(6, 113)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.DataGridView1.RowHeadersWidth = 20
        Me.DataGridView1.Size = New System.Drawing.Size(521, 120)
        Me.DataGridView1.TabIndex = 11
        'GroupBox1
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.Panel7)
        Me.GroupBox1.Controls.Add(Me.Label29)
        Me.GroupBox1.Controls.Add(Me.BoutonStockageIcone5X)
        Me.GroupBox1.Controls.Add(Me.GroupBox23)
        Me.GroupBox1.Controls.Add(Me.GroupBox21)
        Me.GroupBox1.Controls.Add(Me.GroupBox22)
        Me.GroupBox1.Controls.Add(Me.GroupBox19)
        Me.GroupBox1.Controls.Add(Me.GroupBox18)
        Me.GroupBox1.Controls.Add(Me.GroupBox14)
        Me.GroupBox1.Controls.Add(Me.GroupBox12)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.GroupBox5)
        Me.GroupBox1.Controls.Add(Me.GroupBox6)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox8)
        Me.GroupBox1.Location = New System.Drawing.Point(544, 20)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(896, 920)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Digitalisation"
        Me.GroupBox1.Visible = False
        'Panel7
        Me.Panel7.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel7.Controls.Add(Me.CheckBox11)
        Me.Panel7.Controls.Add(Me.Button48)
        Me.Panel7.Controls.Add(Me.Button47)
        Me.Panel7.Controls.Add(Me.CheckBox9)
        Me.Panel7.Controls.Add(Me.Panel10)
        Me.Panel7.Controls.Add(Me.Panel9)
        Me.Panel7.Controls.Add(Me.Panel8)
        Me.Panel7.Controls.Add(Me.Label27)
        Me.Panel7.Controls.Add(Me.NumericUpDown3)
        Me.Panel7.Controls.Add(Me.Label28)
        Me.Panel7.Location = New System.Drawing.Point(566, 46)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(250, 175)
        Me.Panel7.TabIndex = 55
        Me.Panel7.Visible = False
        'CheckBox11
        Me.CheckBox11.Checked = True
        Me.CheckBox11.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox11.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.CheckBox11.Location = New System.Drawing.Point(3, 109)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Size = New System.Drawing.Size(244, 37)
        Me.CheckBox11.TabIndex = 20
        Me.CheckBox11.Text = "appliquer cette généralisation aux autres calques non généralisés"
        Me.CheckBox11.UseVisualStyleBackColor = True
        'Panel10
        Me.Panel10.Controls.Add(Me.RadioButton35)
        Me.Panel10.Controls.Add(Me.RadioButton34)
        Me.Panel10.Location = New System.Drawing.Point(89, 1)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(159, 37)
        Me.Panel10.TabIndex = 18
        'RadioButton35
        Me.RadioButton35.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.RadioButton35.Location = New System.Drawing.Point(1, 17)
        Me.RadioButton35.Name = "RadioButton35"
        Me.RadioButton35.Size = New System.Drawing.Size(158, 16)
        Me.RadioButton35.TabIndex = 22
        Me.RadioButton35.Text = "Distance radiale"
        'RadioButton34
        Me.RadioButton34.Checked = True
        Me.RadioButton34.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.RadioButton34.Location = New System.Drawing.Point(1, 0)
        Me.RadioButton34.Name = "RadioButton34"
        Me.RadioButton34.Size = New System.Drawing.Size(158, 16)
        Me.RadioButton34.TabIndex = 21
        Me.RadioButton34.TabStop = True
        Me.RadioButton34.Text = "Douglas-Peucker"
        'Panel9
        Me.Panel9.BackColor = System.Drawing.Color.Silver
        Me.Panel9.Controls.Add(Me.RadioButton29)
        Me.Panel9.Controls.Add(Me.RadioButton30)
        Me.Panel9.Location = New System.Drawing.Point(0, 69)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(247, 18)
        Me.Panel9.TabIndex = 17
        'RadioButton29
        Me.RadioButton29.Checked = True
        Me.RadioButton29.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.RadioButton29.Location = New System.Drawing.Point(3, 1)
        Me.RadioButton29.Name = "RadioButton29"
        Me.RadioButton29.Size = New System.Drawing.Size(98, 16)
        Me.RadioButton29.TabIndex = 14
        Me.RadioButton29.TabStop = True
        Me.RadioButton29.Text = "simple"
        'RadioButton30
        Me.RadioButton30.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.RadioButton30.Location = New System.Drawing.Point(130, 1)
        Me.RadioButton30.Name = "RadioButton30"
        Me.RadioButton30.Size = New System.Drawing.Size(114, 16)
        Me.RadioButton30.TabIndex = 15
        Me.RadioButton30.Text = "multiple"
        'Panel8
        Me.Panel8.Controls.Add(Me.NumericUpDown6)
        Me.Panel8.Controls.Add(Me.Label34)
        Me.Panel8.Controls.Add(Me.NumericUpDown5)
        Me.Panel8.Controls.Add(Me.Label33)
        Me.Panel8.Controls.Add(Me.NumericUpDown4)
        Me.Panel8.Controls.Add(Me.Label32)
        Me.Panel8.Controls.Add(Me.Label31)
        Me.Panel8.Location = New System.Drawing.Point(0, 38)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(247, 45)
        Me.Panel8.TabIndex = 16
        'NumericUpDown6
        Me.NumericUpDown6.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown6.Location = New System.Drawing.Point(206, 1)
        Me.NumericUpDown6.Name = "NumericUpDown6"
        Me.NumericUpDown6.Size = New System.Drawing.Size(40, 23)
        Me.NumericUpDown6.TabIndex = 19
        Me.NumericUpDown6.Value = New Decimal(New Integer() {10, 0, 0, 0})
        'Label34
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Label34.Location = New System.Drawing.Point(183, 4)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(35, 12)
        Me.Label34.TabIndex = 18
        Me.Label34.Text = "incr."
        'NumericUpDown5
        Me.NumericUpDown5.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown5.Location = New System.Drawing.Point(133, 1)
        Me.NumericUpDown5.Name = "NumericUpDown5"
        Me.NumericUpDown5.Size = New System.Drawing.Size(40, 23)
        Me.NumericUpDown5.TabIndex = 17
        Me.NumericUpDown5.Value = New Decimal(New Integer() {50, 0, 0, 0})
        'Label33
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Label33.Location = New System.Drawing.Point(107, 4)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(35, 12)
        Me.Label33.TabIndex = 16
        Me.Label33.Text = "Iter n"
        'NumericUpDown4
        Me.NumericUpDown4.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown4.Location = New System.Drawing.Point(61, 1)
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Size = New System.Drawing.Size(40, 23)
        Me.NumericUpDown4.TabIndex = 15
        Me.NumericUpDown4.Value = New Decimal(New Integer() {20, 0, 0, 0})
        'Label32
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Label32.Location = New System.Drawing.Point(34, 4)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(35, 12)
        Me.Label32.TabIndex = 14
        Me.Label32.Text = "Iter 0"
        'Label31
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Label31.Location = New System.Drawing.Point(2, 4)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(38, 12)
        Me.Label31.TabIndex = 13
        Me.Label31.Text = "Force :"
        'Label27
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Label27.Location = New System.Drawing.Point(0, 5)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(87, 25)
        Me.Label27.TabIndex = 11
        Me.Label27.Text = "Algorithme de " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "généralisation :"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'NumericUpDown3
        Me.NumericUpDown3.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown3.Location = New System.Drawing.Point(180, 45)
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(40, 23)
        Me.NumericUpDown3.TabIndex = 13
        Me.NumericUpDown3.Value = New Decimal(New Integer() {20, 0, 0, 0})
        'Label28
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Label28.Location = New System.Drawing.Point(5, 48)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(183, 12)
        Me.Label28.TabIndex = 12
        Me.Label28.Text = "Force de généralisation (tolérance x 10)"
        'Label29
        Me.Label29.BackColor = System.Drawing.Color.Azure
        Me.Label29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label29.ForeColor = System.Drawing.Color.Fuchsia
        Me.Label29.Location = New System.Drawing.Point(55, 893)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(252, 55)
        Me.Label29.TabIndex = 55
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label29.Visible = False
        'GroupBox23
        Me.GroupBox23.Controls.Add(Me.Label26)
        Me.GroupBox23.Controls.Add(Me.Button46)
        Me.GroupBox23.Controls.Add(Me.ComboBox1)
        Me.GroupBox23.Controls.Add(Me.Label25)
        Me.GroupBox23.Location = New System.Drawing.Point(279, 191)
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.Size = New System.Drawing.Size(255, 19)
        Me.GroupBox23.TabIndex = 15
        Me.GroupBox23.TabStop = False
        Me.GroupBox23.Visible = False
        'Label26
        Me.Label26.Location = New System.Drawing.Point(67, 3)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(65, 13)
        Me.Label26.TabIndex = 15
        Me.Label26.Text = "Longueur"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label25
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(16, 3)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(59, 17)
        Me.Label25.TabIndex = 0
        Me.Label25.Text = "Label25"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'GroupBox21
        Me.GroupBox21.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GroupBox21.Controls.Add(Me.CheckBox6)
        Me.GroupBox21.Controls.Add(Me.ProgressBar1)
        Me.GroupBox21.Controls.Add(Me.Button44)
        Me.GroupBox21.Controls.Add(Me.ListBox6)
        Me.GroupBox21.Controls.Add(Me.Button43)
        Me.GroupBox21.ForeColor = System.Drawing.Color.Black
        Me.GroupBox21.Location = New System.Drawing.Point(270, 373)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(240, 122)
        Me.GroupBox21.TabIndex = 16
        Me.GroupBox21.TabStop = False
        Me.GroupBox21.Visible = False
        'ProgressBar1
        Me.ProgressBar1.Location = New System.Drawing.Point(8, 51)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(225, 20)
        Me.ProgressBar1.TabIndex = 18
        Me.ProgressBar1.Visible = False
        'ListBox6
        Me.ListBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox6.Location = New System.Drawing.Point(8, 12)
        Me.ListBox6.Name = "ListBox6"
        Me.ListBox6.Size = New System.Drawing.Size(225, 38)
        Me.ListBox6.TabIndex = 16
        'GroupBox22
        Me.GroupBox22.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.GroupBox22.Controls.Add(Me.Button62)
        Me.GroupBox22.Controls.Add(Me.RadioButton19)
        Me.GroupBox22.Controls.Add(Me.Panel12)
        Me.GroupBox22.Controls.Add(Me.Button45)
        Me.GroupBox22.Controls.Add(Me.RadioButton27)
        Me.GroupBox22.Controls.Add(Me.RadioButton28)
        Me.GroupBox22.Location = New System.Drawing.Point(278, 153)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(260, 34)
        Me.GroupBox22.TabIndex = 14
        Me.GroupBox22.TabStop = False
        Me.GroupBox22.Visible = False
        'RadioButton19
        Me.RadioButton19.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.RadioButton19.Location = New System.Drawing.Point(131, 0)
        Me.RadioButton19.Name = "RadioButton19"
        Me.RadioButton19.Size = New System.Drawing.Size(128, 16)
        Me.RadioButton19.TabIndex = 14
        Me.RadioButton19.Text = "Avec même fichier"
        'Panel12
        Me.Panel12.Location = New System.Drawing.Point(130, 5)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(138, 5)
        Me.Panel12.TabIndex = 14
        'RadioButton27
        Me.RadioButton27.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.RadioButton27.Location = New System.Drawing.Point(0, 0)
        Me.RadioButton27.Name = "RadioButton27"
        Me.RadioButton27.Size = New System.Drawing.Size(128, 16)
        Me.RadioButton27.TabIndex = 1
        Me.RadioButton27.Text = "Avec nouveau fichier"
        'RadioButton28
        Me.RadioButton28.Checked = True
        Me.RadioButton28.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.RadioButton28.Location = New System.Drawing.Point(0, 16)
        Me.RadioButton28.Name = "RadioButton28"
        Me.RadioButton28.Size = New System.Drawing.Size(128, 19)
        Me.RadioButton28.TabIndex = 2
        Me.RadioButton28.TabStop = True
        Me.RadioButton28.Text = "Sur identifiant"
        'GroupBox19
        Me.GroupBox19.Controls.Add(Me.Label5)
        Me.GroupBox19.Controls.Add(Me.ListBox5)
        Me.GroupBox19.Controls.Add(Me.Label1)
        Me.GroupBox19.Controls.Add(Me.RadioButton24)
        Me.GroupBox19.Controls.Add(Me.RadioButton25)
        Me.GroupBox19.Controls.Add(Me.RadioButton26)
        Me.GroupBox19.Controls.Add(Me.Button39)
        Me.GroupBox19.Controls.Add(Me.GroupBox20)
        Me.GroupBox19.Location = New System.Drawing.Point(270, 563)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(240, 295)
        Me.GroupBox19.TabIndex = 16
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "Fusion de calques"
        'Label5
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 50)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(281, 17)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Sélectionner les calques à faire fusionner..."
        'ListBox5
        Me.ListBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox5.Location = New System.Drawing.Point(8, 66)
        Me.ListBox5.Name = "ListBox5"
        Me.ListBox5.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.ListBox5.Size = New System.Drawing.Size(225, 106)
        Me.ListBox5.TabIndex = 17
        'Label1
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(225, 17)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Type de calque à faire fusionner ?"
        'RadioButton24
        Me.RadioButton24.AutoSize = True
        Me.RadioButton24.Location = New System.Drawing.Point(13, 30)
        Me.RadioButton24.Name = "RadioButton24"
        Me.RadioButton24.Size = New System.Drawing.Size(95, 21)
        Me.RadioButton24.TabIndex = 4
        Me.RadioButton24.Text = "Surface .S"
        'RadioButton25
        Me.RadioButton25.AutoSize = True
        Me.RadioButton25.Location = New System.Drawing.Point(93, 30)
        Me.RadioButton25.Name = "RadioButton25"
        Me.RadioButton25.Size = New System.Drawing.Size(80, 21)
        Me.RadioButton25.TabIndex = 2
        Me.RadioButton25.Text = "Ligne .L"
        'RadioButton26
        Me.RadioButton26.AutoSize = True
        Me.RadioButton26.Location = New System.Drawing.Point(160, 30)
        Me.RadioButton26.Name = "RadioButton26"
        Me.RadioButton26.Size = New System.Drawing.Size(78, 21)
        Me.RadioButton26.TabIndex = 3
        Me.RadioButton26.Text = "Point .P"
        'GroupBox20
        Me.GroupBox20.Controls.Add(Me.TextBox9)
        Me.GroupBox20.Controls.Add(Me.Label9)
        Me.GroupBox20.Controls.Add(Me.Button40)
        Me.GroupBox20.Location = New System.Drawing.Point(0, 185)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(240, 78)
        Me.GroupBox20.TabIndex = 19
        Me.GroupBox20.TabStop = False
        Me.GroupBox20.Visible = False
        'TextBox9
        Me.TextBox9.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox9.Location = New System.Drawing.Point(28, 27)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(185, 23)
        Me.TextBox9.TabIndex = 20
        'Label9
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(9, 13)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(298, 17)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "Nom du nouveau calque contenant la fusion ?"
        'GroupBox18
        Me.GroupBox18.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GroupBox18.Controls.Add(Me.Button60)
        Me.GroupBox18.Controls.Add(Me.ListBox4)
        Me.GroupBox18.Controls.Add(Me.Button37)
        Me.GroupBox18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.GroupBox18.ForeColor = System.Drawing.Color.Black
        Me.GroupBox18.Location = New System.Drawing.Point(270, 22)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(240, 122)
        Me.GroupBox18.TabIndex = 15
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "Variables d'identification"
        Me.GroupBox18.Visible = False
        'ListBox4
        Me.ListBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.ListBox4.Location = New System.Drawing.Point(8, 18)
        Me.ListBox4.Name = "ListBox4"
        Me.ListBox4.Size = New System.Drawing.Size(225, 58)
        Me.ListBox4.TabIndex = 16
        'GroupBox14
        Me.GroupBox14.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GroupBox14.Controls.Add(Me.Button61)
        Me.GroupBox14.Controls.Add(Me.Label24)
        Me.GroupBox14.Controls.Add(Me.Panel6)
        Me.GroupBox14.Controls.Add(Me.Button35)
        Me.GroupBox14.Controls.Add(Me.Panel11)
        Me.GroupBox14.Location = New System.Drawing.Point(270, 281)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(240, 85)
        Me.GroupBox14.TabIndex = 14
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Enveloppes ou regroupements"
        Me.GroupBox14.Visible = False
        'Label24
        Me.Label24.AutoSize = True
        Me.Label24.ForeColor = System.Drawing.Color.Fuchsia
        Me.Label24.Location = New System.Drawing.Point(9, 45)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(0, 17)
        Me.Label24.TabIndex = 11
        'Panel6
        Me.Panel6.Controls.Add(Me.RadioButton18)
        Me.Panel6.Controls.Add(Me.RadioButton17)
        Me.Panel6.Controls.Add(Me.RadioButton23)
        Me.Panel6.Controls.Add(Me.RadioButton22)
        Me.Panel6.Location = New System.Drawing.Point(0, 13)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(239, 36)
        Me.Panel6.TabIndex = 8
        'RadioButton18
        Me.RadioButton18.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton18.Location = New System.Drawing.Point(119, 19)
        Me.RadioButton18.Name = "RadioButton18"
        Me.RadioButton18.Size = New System.Drawing.Size(117, 15)
        Me.RadioButton18.TabIndex = 2
        Me.RadioButton18.Text = "Arrondi à l'unité"
        'RadioButton17
        Me.RadioButton17.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton17.Location = New System.Drawing.Point(3, 17)
        Me.RadioButton17.Name = "RadioButton17"
        Me.RadioButton17.Size = New System.Drawing.Size(116, 18)
        Me.RadioButton17.TabIndex = 3
        Me.RadioButton17.Text = "Arrondi au dixième"
        'RadioButton23
        Me.RadioButton23.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton23.Location = New System.Drawing.Point(119, 4)
        Me.RadioButton23.Name = "RadioButton23"
        Me.RadioButton23.Size = New System.Drawing.Size(117, 15)
        Me.RadioButton23.TabIndex = 4
        Me.RadioButton23.Text = "Arrondi au centième"
        'RadioButton22
        Me.RadioButton22.Checked = True
        Me.RadioButton22.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton22.Location = New System.Drawing.Point(3, 3)
        Me.RadioButton22.Name = "RadioButton22"
        Me.RadioButton22.Size = New System.Drawing.Size(116, 16)
        Me.RadioButton22.TabIndex = 1
        Me.RadioButton22.TabStop = True
        Me.RadioButton22.Text = "Sans arrondi"
        'Panel11
        Me.Panel11.Controls.Add(Me.Label37)
        Me.Panel11.Controls.Add(Me.Label36)
        Me.Panel11.Location = New System.Drawing.Point(5, 13)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(229, 36)
        Me.Panel11.TabIndex = 17
        'Label37
        Me.Label37.ForeColor = System.Drawing.Color.Fuchsia
        Me.Label37.Location = New System.Drawing.Point(3, 19)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(223, 13)
        Me.Label37.TabIndex = 18
        Me.Label37.Text = "Patientez..."
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label36
        Me.Label36.ForeColor = System.Drawing.Color.Fuchsia
        Me.Label36.Location = New System.Drawing.Point(0, 5)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(223, 13)
        Me.Label36.TabIndex = 1
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'GroupBox12
        Me.GroupBox12.Controls.Add(Me.TextBox5)
        Me.GroupBox12.Controls.Add(Me.Button24)
        Me.GroupBox12.Controls.Add(Me.Button25)
        Me.GroupBox12.Location = New System.Drawing.Point(270, 193)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(240, 85)
        Me.GroupBox12.TabIndex = 9
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Nouveau nom du calque sélectionné ?"
        Me.GroupBox12.Visible = False
        'TextBox5
        Me.TextBox5.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox5.Location = New System.Drawing.Point(28, 28)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(185, 23)
        Me.TextBox5.TabIndex = 3
        'GroupBox2
        Me.GroupBox2.Controls.Add(Me.Button4)
        Me.GroupBox2.Controls.Add(Me.TextBox1)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.RadioButton1)
        Me.GroupBox2.Controls.Add(Me.RadioButton2)
        Me.GroupBox2.Controls.Add(Me.RadioButton3)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Button5)
        Me.GroupBox2.Location = New System.Drawing.Point(0, 193)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(240, 85)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Nouveau calque"
        Me.GroupBox2.Visible = False
        'TextBox1
        Me.TextBox1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox1.Location = New System.Drawing.Point(95, 32)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(140, 23)
        Me.TextBox1.TabIndex = 2
        'Label2
        Me.Label2.Location = New System.Drawing.Point(8, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Type de calque"
        'RadioButton1
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(8, 32)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(88, 16)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Surface .S"
        'RadioButton2
        Me.RadioButton2.Location = New System.Drawing.Point(8, 48)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(88, 16)
        Me.RadioButton2.TabIndex = 0
        Me.RadioButton2.Text = "Ligne .L"
        'RadioButton3
        Me.RadioButton3.Location = New System.Drawing.Point(8, 64)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(88, 16)
        Me.RadioButton3.TabIndex = 0
        Me.RadioButton3.Text = "Point .P"
        'Label3
        Me.Label3.Location = New System.Drawing.Point(106, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 16)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Nom du calque ?"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'GroupBox4
        Me.GroupBox4.Controls.Add(Me.Button38)
        Me.GroupBox4.Controls.Add(Me.Button23)
        Me.GroupBox4.Controls.Add(Me.Button3)
        Me.GroupBox4.Controls.Add(Me.Button2)
        Me.GroupBox4.Controls.Add(Me.PictureBox7)
        Me.GroupBox4.Controls.Add(Me.PictureBox2)
        Me.GroupBox4.Controls.Add(Me.Button11)
        Me.GroupBox4.Controls.Add(Me.Button57)
        Me.GroupBox4.Controls.Add(Me.Button42)
        Me.GroupBox4.Controls.Add(Me.Button41)
        Me.GroupBox4.Controls.Add(Me.Button59)
        Me.GroupBox4.Controls.Add(Me.Button36)
        Me.GroupBox4.Controls.Add(Me.Button34)
        Me.GroupBox4.Controls.Add(Me.PictureBox4)
        Me.GroupBox4.Controls.Add(Me.PictureBox3)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.ListBox1)
        Me.GroupBox4.Controls.Add(Me.CheckedListBox2)
        Me.GroupBox4.Controls.Add(Me.Button22)
        Me.GroupBox4.Location = New System.Drawing.Point(0, 13)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(255, 192)
        Me.GroupBox4.TabIndex = 8
        Me.GroupBox4.TabStop = False
        'PictureBox7
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.InitialImage = Nothing
        Me.PictureBox7.Location = New System.Drawing.Point(238, 98)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(15, 15)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox7.TabIndex = 9
        Me.PictureBox7.TabStop = False
        'PictureBox2
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.InitialImage = Nothing
        Me.PictureBox2.Location = New System.Drawing.Point(-1, 1)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(25, 15)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 56
        Me.PictureBox2.TabStop = False
        'PictureBox4
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.InitialImage = Nothing
        Me.PictureBox4.Location = New System.Drawing.Point(238, 81)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(15, 15)
        Me.PictureBox4.TabIndex = 9
        Me.PictureBox4.TabStop = False
        'PictureBox3
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.InitialImage = Nothing
        Me.PictureBox3.Location = New System.Drawing.Point(238, 19)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(15, 15)
        Me.PictureBox3.TabIndex = 9
        Me.PictureBox3.TabStop = False
        'Label4
        Me.Label4.Location = New System.Drawing.Point(79, 2)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(169, 14)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "noms des calques"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'ListBox1
        Me.ListBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ListBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.ListBox1.ItemHeight = 15
        Me.ListBox1.Location = New System.Drawing.Point(19, 19)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(217, 94)
        Me.ListBox1.TabIndex = 6
        'GroupBox5
        Me.GroupBox5.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GroupBox5.Controls.Add(Me.Button55)
        Me.GroupBox5.Controls.Add(Me.Label43)
        Me.GroupBox5.Controls.Add(Me.Button53)
        Me.GroupBox5.Controls.Add(Me.NumericUpDown7)
        Me.GroupBox5.Controls.Add(Me.Label40)
        Me.GroupBox5.Controls.Add(Me.Button50)
        Me.GroupBox5.Controls.Add(Me.Button52)
        Me.GroupBox5.Controls.Add(Me.CheckBox8)
        Me.GroupBox5.Controls.Add(Me.CheckBox7)
        Me.GroupBox5.Controls.Add(Me.Button49)
        Me.GroupBox5.Controls.Add(Me.CheckBox1)
        Me.GroupBox5.Controls.Add(Me.Button33)
        Me.GroupBox5.Controls.Add(Me.Button32)
        Me.GroupBox5.Controls.Add(Me.Button31)
        Me.GroupBox5.Controls.Add(Me.NumericUpDown2)
        Me.GroupBox5.Controls.Add(Me.Button18)
        Me.GroupBox5.Controls.Add(Me.Button8)
        Me.GroupBox5.Controls.Add(Me.CheckBox3)
        Me.GroupBox5.Controls.Add(Me.Label6)
        Me.GroupBox5.Controls.Add(Me.CheckBox2)
        Me.GroupBox5.Controls.Add(Me.Button12)
        Me.GroupBox5.Controls.Add(Me.Button13)
        Me.GroupBox5.Controls.Add(Me.CheckBox4)
        Me.GroupBox5.Controls.Add(Me.CheckBox5)
        Me.GroupBox5.Controls.Add(Me.Label42)
        Me.GroupBox5.Controls.Add(Me.CheckBox10)
        Me.GroupBox5.Location = New System.Drawing.Point(0, 555)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(240, 282)
        Me.GroupBox5.TabIndex = 8
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Options"
        'Button55
        Me.Button55.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Button55.Location = New System.Drawing.Point(177, 199)
        Me.Button55.Name = "Button55"
        Me.Button55.Size = New System.Drawing.Size(60, 26)
        Me.Button55.TabIndex = 20
        Me.Button55.Text = " .geojson"
        Me.Button55.UseVisualStyleBackColor = False
        'Label43
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(19, 183)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(269, 17)
        Me.Label43.TabIndex = 19
        Me.Label43.Text = "Exporter le fond de carte avec le format..."
        'NumericUpDown7
        Me.NumericUpDown7.Increment = New Decimal(New Integer() {2, 0, 0, 0})
        Me.NumericUpDown7.Location = New System.Drawing.Point(185, 139)
        Me.NumericUpDown7.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.NumericUpDown7.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown7.Name = "NumericUpDown7"
        Me.NumericUpDown7.Size = New System.Drawing.Size(36, 23)
        Me.NumericUpDown7.TabIndex = 15
        Me.NumericUpDown7.Value = New Decimal(New Integer() {10, 0, 0, 0})
        'Label40
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Label40.Location = New System.Drawing.Point(4, 134)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(129, 29)
        Me.Label40.TabIndex = 14
        Me.Label40.Text = "Valeur de lissage pour la digitalisation en continu"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'NumericUpDown2
        Me.NumericUpDown2.Location = New System.Drawing.Point(92, 14)
        Me.NumericUpDown2.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(27, 23)
        Me.NumericUpDown2.TabIndex = 4
        Me.NumericUpDown2.Value = New Decimal(New Integer() {3, 0, 0, 0})
        'Label6
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Label6.Location = New System.Drawing.Point(3, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(112, 16)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Tolérance du clic"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label42
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Label42.Location = New System.Drawing.Point(136, 140)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(51, 16)
        Me.Label42.TabIndex = 16
        Me.Label42.Text = "1 point sur"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'GroupBox6
        Me.GroupBox6.Controls.Add(Me.GroupBox10)
        Me.GroupBox6.Controls.Add(Me.Button51)
        Me.GroupBox6.Controls.Add(Me.PanelBoutons)
        Me.GroupBox6.Controls.Add(Me.Label7)
        Me.GroupBox6.Controls.Add(Me.Button14)
        Me.GroupBox6.Location = New System.Drawing.Point(0, 281)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(240, 195)
        Me.GroupBox6.TabIndex = 8
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Boîte à outils"
        Me.GroupBox6.Visible = False
        'GroupBox10
        Me.GroupBox10.Controls.Add(Me.Button17)
        Me.GroupBox10.Controls.Add(Me.Button20)
        Me.GroupBox10.Controls.Add(Me.Label16)
        Me.GroupBox10.Controls.Add(Me.RadioButton12)
        Me.GroupBox10.Controls.Add(Me.RadioButton10)
        Me.GroupBox10.Controls.Add(Me.TextBox4)
        Me.GroupBox10.Controls.Add(Me.RadioButton11)
        Me.GroupBox10.Controls.Add(Me.RadioButton15)
        Me.GroupBox10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.GroupBox10.Location = New System.Drawing.Point(0, 96)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(240, 101)
        Me.GroupBox10.TabIndex = 9
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Identifiant à rechercher ?"
        Me.GroupBox10.Visible = False
        'Label16
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Label16.ForeColor = System.Drawing.Color.Red
        Me.Label16.Location = New System.Drawing.Point(6, 64)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(227, 10)
        Me.Label16.TabIndex = 5
        Me.Label16.Text = "nombre d'éléments trouvés :"
        'RadioButton12
        Me.RadioButton12.AutoSize = True
        Me.RadioButton12.Location = New System.Drawing.Point(129, 14)
        Me.RadioButton12.Name = "RadioButton12"
        Me.RadioButton12.Size = New System.Drawing.Size(91, 21)
        Me.RadioButton12.TabIndex = 4
        Me.RadioButton12.Text = "contient..."
        Me.RadioButton12.UseVisualStyleBackColor = True
        'RadioButton10
        Me.RadioButton10.AutoSize = True
        Me.RadioButton10.Location = New System.Drawing.Point(5, 14)
        Me.RadioButton10.Name = "RadioButton10"
        Me.RadioButton10.Size = New System.Drawing.Size(76, 21)
        Me.RadioButton10.TabIndex = 4
        Me.RadioButton10.Text = "égale..."
        Me.RadioButton10.UseVisualStyleBackColor = True
        'TextBox4
        Me.TextBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.TextBox4.Location = New System.Drawing.Point(5, 45)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(228, 23)
        Me.TextBox4.TabIndex = 3
        'RadioButton11
        Me.RadioButton11.AutoSize = True
        Me.RadioButton11.Checked = True
        Me.RadioButton11.Location = New System.Drawing.Point(5, 29)
        Me.RadioButton11.Name = "RadioButton11"
        Me.RadioButton11.Size = New System.Drawing.Size(134, 21)
        Me.RadioButton11.TabIndex = 4
        Me.RadioButton11.TabStop = True
        Me.RadioButton11.Text = "commence par..."
        Me.RadioButton11.UseVisualStyleBackColor = True
        'RadioButton15
        Me.RadioButton15.AutoSize = True
        Me.RadioButton15.Location = New System.Drawing.Point(129, 29)
        Me.RadioButton15.Name = "RadioButton15"
        Me.RadioButton15.Size = New System.Drawing.Size(132, 21)
        Me.RadioButton15.TabIndex = 4
        Me.RadioButton15.Text = "se termine par..."
        Me.RadioButton15.UseVisualStyleBackColor = True
        'PanelBoutons
        Me.PanelBoutons.BackColor = System.Drawing.Color.Gainsboro
        Me.PanelBoutons.Controls.Add(Me.BtnStopDigit)
        Me.PanelBoutons.Controls.Add(Me.BtnAlignerPoints)
        Me.PanelBoutons.Controls.Add(Me.BtnZoom1X)
        Me.PanelBoutons.Controls.Add(Me.BtnZoom10X)
        Me.PanelBoutons.Controls.Add(Me.BtnSearch)
        Me.PanelBoutons.Controls.Add(Me.BtnIdenElem)
        Me.PanelBoutons.Controls.Add(Me.BtnRemElem)
        Me.PanelBoutons.Controls.Add(Me.BtnRemPt)
        Me.PanelBoutons.Controls.Add(Me.BtnAddPt)
        Me.PanelBoutons.Controls.Add(Me.BtnMovePt)
        Me.PanelBoutons.Controls.Add(Me.BtnNewDigit)
        Me.PanelBoutons.Controls.Add(Me.BtnZoomOut)
        Me.PanelBoutons.Controls.Add(Me.BtnZoomIn)
        Me.PanelBoutons.Location = New System.Drawing.Point(2, 13)
        Me.PanelBoutons.Name = "PanelBoutons"
        Me.PanelBoutons.Size = New System.Drawing.Size(234, 82)
        Me.PanelBoutons.TabIndex = 17
        'Label7
        Me.Label7.BackColor = System.Drawing.Color.Black
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(2, 120)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(233, 70)
        Me.Label7.TabIndex = 4
        'GroupBox3
        Me.GroupBox3.Controls.Add(Me.TextBox2)
        Me.GroupBox3.Controls.Add(Me.Button6)
        Me.GroupBox3.Controls.Add(Me.Button7)
        Me.GroupBox3.Location = New System.Drawing.Point(0, 479)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(240, 70)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Identifiant ?"
        Me.GroupBox3.Visible = False
        'TextBox2
        Me.TextBox2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox2.Location = New System.Drawing.Point(24, 16)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(180, 23)
        Me.TextBox2.TabIndex = 3
        'GroupBox8
        Me.GroupBox8.Controls.Add(Me.TextBox3)
        Me.GroupBox8.Controls.Add(Me.Button15)
        Me.GroupBox8.Controls.Add(Me.Button16)
        Me.GroupBox8.Location = New System.Drawing.Point(270, 479)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(240, 70)
        Me.GroupBox8.TabIndex = 8
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Nouvel identifiant ?"
        Me.GroupBox8.Visible = False
        'TextBox3
        Me.TextBox3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox3.Location = New System.Drawing.Point(26, 16)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(185, 23)
        Me.TextBox3.TabIndex = 3
        'GroupBox7
        Me.GroupBox7.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GroupBox7.Controls.Add(Me.GroupBox26)
        Me.GroupBox7.Controls.Add(Me.GroupBox24)
        Me.GroupBox7.Controls.Add(Me.Button10)
        Me.GroupBox7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.GroupBox7.Location = New System.Drawing.Point(1446, 4)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(450, 285)
        Me.GroupBox7.TabIndex = 8
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Choisissez une fonction..."
        Me.GroupBox7.Visible = False
        'GroupBox26
        Me.GroupBox26.BackColor = System.Drawing.Color.LightCyan
        Me.GroupBox26.Controls.Add(Me.Button65)
        Me.GroupBox26.Controls.Add(Me.Label41)
        Me.GroupBox26.Controls.Add(Me.Panel5)
        Me.GroupBox26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.GroupBox26.ForeColor = System.Drawing.Color.Black
        Me.GroupBox26.Location = New System.Drawing.Point(228, 21)
        Me.GroupBox26.Name = "GroupBox26"
        Me.GroupBox26.Size = New System.Drawing.Size(220, 230)
        Me.GroupBox26.TabIndex = 12
        Me.GroupBox26.TabStop = False
        Me.GroupBox26.Text = "Importation de fichiers graphiques ou SIG"
        'Label41
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label41.ForeColor = System.Drawing.Color.Blue
        Me.Label41.Location = New System.Drawing.Point(5, 19)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(205, 44)
        Me.Label41.TabIndex = 10
        Me.Label41.Text = "Sélectionner ci-dessous le format du fichier à importer; puis valider pour réalis" & _
            "er l'importation."
        'Panel5
        Me.Panel5.BackColor = System.Drawing.Color.Blue
        Me.Panel5.Controls.Add(Me.RadioButton14)
        Me.Panel5.Controls.Add(Me.RadioButton13)
        Me.Panel5.Controls.Add(Me.RadioButton32)
        Me.Panel5.Controls.Add(Me.RadioButton16)
        Me.Panel5.Controls.Add(Me.RadioButton21)
        Me.Panel5.Controls.Add(Me.RadioButton20)
        Me.Panel5.Location = New System.Drawing.Point(0, 65)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(220, 132)
        Me.Panel5.TabIndex = 9
        'RadioButton14
        Me.RadioButton14.AutoSize = True
        Me.RadioButton14.BackColor = System.Drawing.Color.Blue
        Me.RadioButton14.FlatAppearance.BorderSize = 0
        Me.RadioButton14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton14.ForeColor = System.Drawing.Color.White
        Me.RadioButton14.Location = New System.Drawing.Point(1, 46)
        Me.RadioButton14.Name = "RadioButton14"
        Me.RadioButton14.Size = New System.Drawing.Size(173, 22)
        Me.RadioButton14.TabIndex = 12
        Me.RadioButton14.Text = "GeoJson .GEOJSON"
        Me.RadioButton14.UseVisualStyleBackColor = False
        'RadioButton13
        Me.RadioButton13.AutoSize = True
        Me.RadioButton13.BackColor = System.Drawing.Color.Blue
        Me.RadioButton13.FlatAppearance.BorderSize = 0
        Me.RadioButton13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton13.ForeColor = System.Drawing.Color.White
        Me.RadioButton13.Location = New System.Drawing.Point(1, 68)
        Me.RadioButton13.Name = "RadioButton13"
        Me.RadioButton13.Size = New System.Drawing.Size(165, 22)
        Me.RadioButton13.TabIndex = 11
        Me.RadioButton13.Text = "Geopackage .GPKG"
        Me.RadioButton13.UseVisualStyleBackColor = False
        'RadioButton32
        Me.RadioButton32.AutoSize = True
        Me.RadioButton32.BackColor = System.Drawing.Color.Blue
        Me.RadioButton32.Checked = True
        Me.RadioButton32.FlatAppearance.BorderSize = 0
        Me.RadioButton32.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton32.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton32.ForeColor = System.Drawing.Color.White
        Me.RadioButton32.Location = New System.Drawing.Point(1, 2)
        Me.RadioButton32.Name = "RadioButton32"
        Me.RadioButton32.Size = New System.Drawing.Size(142, 22)
        Me.RadioButton32.TabIndex = 10
        Me.RadioButton32.TabStop = True
        Me.RadioButton32.Text = "Shapefile®  .SHP"
        Me.RadioButton32.UseVisualStyleBackColor = False
        'RadioButton16
        Me.RadioButton16.AutoSize = True
        Me.RadioButton16.BackColor = System.Drawing.Color.Blue
        Me.RadioButton16.FlatAppearance.BorderSize = 0
        Me.RadioButton16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton16.ForeColor = System.Drawing.Color.White
        Me.RadioButton16.Location = New System.Drawing.Point(1, 90)
        Me.RadioButton16.Name = "RadioButton16"
        Me.RadioButton16.Size = New System.Drawing.Size(217, 22)
        Me.RadioButton16.TabIndex = 9
        Me.RadioButton16.Text = "Adobe Illustratror®  .AI (9-11)"
        Me.RadioButton16.UseVisualStyleBackColor = False
        'RadioButton21
        Me.RadioButton21.AutoSize = True
        Me.RadioButton21.BackColor = System.Drawing.Color.Blue
        Me.RadioButton21.FlatAppearance.BorderSize = 0
        Me.RadioButton21.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton21.ForeColor = System.Drawing.Color.White
        Me.RadioButton21.Location = New System.Drawing.Point(1, 112)
        Me.RadioButton21.Name = "RadioButton21"
        Me.RadioButton21.Size = New System.Drawing.Size(271, 22)
        Me.RadioButton21.TabIndex = 8
        Me.RadioButton21.Text = "Texte SAS® .TXT (Id, X, Y, Segment)"
        Me.RadioButton21.UseVisualStyleBackColor = False
        'RadioButton20
        Me.RadioButton20.AutoSize = True
        Me.RadioButton20.BackColor = System.Drawing.Color.Blue
        Me.RadioButton20.FlatAppearance.BorderSize = 0
        Me.RadioButton20.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton20.ForeColor = System.Drawing.Color.White
        Me.RadioButton20.Location = New System.Drawing.Point(1, 24)
        Me.RadioButton20.Name = "RadioButton20"
        Me.RadioButton20.Size = New System.Drawing.Size(129, 22)
        Me.RadioButton20.TabIndex = 8
        Me.RadioButton20.Text = "Mapinfo®  .MIF"
        Me.RadioButton20.UseVisualStyleBackColor = False
        'GroupBox24
        Me.GroupBox24.BackColor = System.Drawing.Color.Honeydew
        Me.GroupBox24.Controls.Add(Me.Button1)
        Me.GroupBox24.Controls.Add(Me.Button9)
        Me.GroupBox24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.GroupBox24.ForeColor = System.Drawing.Color.Black
        Me.GroupBox24.Location = New System.Drawing.Point(1, 21)
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.Size = New System.Drawing.Size(220, 120)
        Me.GroupBox24.TabIndex = 10
        Me.GroupBox24.TabStop = False
        Me.GroupBox24.Text = "Vectorisation à l'écran"
        'GroupBox9
        Me.GroupBox9.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GroupBox9.Controls.Add(Me.Panel2)
        Me.GroupBox9.Controls.Add(Me.Label11)
        Me.GroupBox9.Controls.Add(Me.Label10)
        Me.GroupBox9.Controls.Add(Me.Button19)
        Me.GroupBox9.Location = New System.Drawing.Point(179, 8)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(309, 190)
        Me.GroupBox9.TabIndex = 9
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Importation .ai"
        Me.GroupBox9.Visible = False
        'Panel2
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.NumericUpDown1)
        Me.Panel2.Controls.Add(Me.RadioButton6)
        Me.Panel2.Controls.Add(Me.RadioButton5)
        Me.Panel2.Controls.Add(Me.RadioButton4)
        Me.Panel2.Location = New System.Drawing.Point(9, 53)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(294, 97)
        Me.Panel2.TabIndex = 8
        'Label12
        Me.Label12.Location = New System.Drawing.Point(155, 68)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(27, 17)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "%"
        'NumericUpDown1
        Me.NumericUpDown1.DecimalPlaces = 1
        Me.NumericUpDown1.Location = New System.Drawing.Point(89, 64)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {500, 0, 0, -2147483648})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(62, 23)
        Me.NumericUpDown1.TabIndex = 4
        Me.NumericUpDown1.Value = New Decimal(New Integer() {300, 0, 0, 0})
        'RadioButton6
        Me.RadioButton6.Location = New System.Drawing.Point(3, 65)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(143, 18)
        Me.RadioButton6.TabIndex = 3
        Me.RadioButton6.Text = "multiplier par"
        'RadioButton5
        Me.RadioButton5.Checked = True
        Me.RadioButton5.Location = New System.Drawing.Point(3, 25)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(288, 38)
        Me.RadioButton5.TabIndex = 2
        Me.RadioButton5.TabStop = True
        Me.RadioButton5.Text = "adapter"
        'RadioButton4
        Me.RadioButton4.Location = New System.Drawing.Point(3, 3)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(288, 18)
        Me.RadioButton4.TabIndex = 1
        Me.RadioButton4.Text = "ne rien changer"
        'Label11
        Me.Label11.Location = New System.Drawing.Point(6, 34)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(228, 16)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "Hauteur"
        'Label10
        Me.Label10.Location = New System.Drawing.Point(6, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(228, 16)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Largeur"
        'GroupBox11
        Me.GroupBox11.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GroupBox11.Controls.Add(Me.Panel3)
        Me.GroupBox11.Controls.Add(Me.Label14)
        Me.GroupBox11.Controls.Add(Me.Label13)
        Me.GroupBox11.Controls.Add(Me.Label15)
        Me.GroupBox11.Controls.Add(Me.Button21)
        Me.GroupBox11.Location = New System.Drawing.Point(179, 204)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(309, 135)
        Me.GroupBox11.TabIndex = 9
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Type de calque"
        Me.GroupBox11.Visible = False
        'Panel3
        Me.Panel3.Controls.Add(Me.RadioButton7)
        Me.Panel3.Controls.Add(Me.RadioButton8)
        Me.Panel3.Controls.Add(Me.RadioButton9)
        Me.Panel3.Location = New System.Drawing.Point(8, 74)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(296, 25)
        Me.Panel3.TabIndex = 8
        'RadioButton7
        Me.RadioButton7.Location = New System.Drawing.Point(213, 3)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Size = New System.Drawing.Size(82, 18)
        Me.RadioButton7.TabIndex = 3
        Me.RadioButton7.Text = "Point .P"
        'RadioButton8
        Me.RadioButton8.Location = New System.Drawing.Point(118, 3)
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.Size = New System.Drawing.Size(82, 18)
        Me.RadioButton8.TabIndex = 2
        Me.RadioButton8.Text = "Ligne .L"
        'RadioButton9
        Me.RadioButton9.Checked = True
        Me.RadioButton9.Location = New System.Drawing.Point(3, 3)
        Me.RadioButton9.Name = "RadioButton9"
        Me.RadioButton9.Size = New System.Drawing.Size(82, 18)
        Me.RadioButton9.TabIndex = 1
        Me.RadioButton9.TabStop = True
        Me.RadioButton9.Text = "Surface .S"
        'Label14
        Me.Label14.Location = New System.Drawing.Point(6, 36)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(297, 16)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "msg2"
        'Label13
        Me.Label13.Location = New System.Drawing.Point(6, 18)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(297, 16)
        Me.Label13.TabIndex = 4
        Me.Label13.Text = "msg1"
        'Label15
        Me.Label15.Location = New System.Drawing.Point(6, 54)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(297, 16)
        Me.Label15.TabIndex = 4
        Me.Label15.Text = "msg3"
        'GroupBox13
        Me.GroupBox13.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GroupBox13.Controls.Add(Me.GroupBox30)
        Me.GroupBox13.Controls.Add(Me.Button54)
        Me.GroupBox13.Controls.Add(Me.Button28)
        Me.GroupBox13.Controls.Add(Me.TextBox6)
        Me.GroupBox13.Controls.Add(Me.Label17)
        Me.GroupBox13.Controls.Add(Me.DataGridView1)
        Me.GroupBox13.Controls.Add(Me.PictureBox6)
        Me.GroupBox13.Controls.Add(Me.PictureBox5)
        Me.GroupBox13.Controls.Add(Me.Button26)
        Me.GroupBox13.Controls.Add(Me.Button27)
        Me.GroupBox13.Controls.Add(Me.ListBox3)
        Me.GroupBox13.Controls.Add(Me.ListBox2)
        Me.GroupBox13.Controls.Add(Me.Label39)
        Me.GroupBox13.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox13.Location = New System.Drawing.Point(5, 343)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(533, 285)
        Me.GroupBox13.TabIndex = 10
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Importation de la couverture :"
        Me.GroupBox13.Visible = False
        'GroupBox30
        Me.GroupBox30.BackColor = System.Drawing.Color.Yellow
        Me.GroupBox30.Controls.Add(Me.Button71)
        Me.GroupBox30.Controls.Add(Me.Button70)
        Me.GroupBox30.Controls.Add(Me.ListBox10)
        Me.GroupBox30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.GroupBox30.ForeColor = System.Drawing.Color.Black
        Me.GroupBox30.Location = New System.Drawing.Point(317, 0)
        Me.GroupBox30.Name = "GroupBox30"
        Me.GroupBox30.Size = New System.Drawing.Size(215, 115)
        Me.GroupBox30.TabIndex = 16
        Me.GroupBox30.TabStop = False
        Me.GroupBox30.Text = "Encodage des textes"
        Me.GroupBox30.Visible = False
        'Button71
        Me.Button71.BackColor = System.Drawing.Color.Black
        Me.Button71.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button71.ForeColor = System.Drawing.Color.White
        Me.Button71.Location = New System.Drawing.Point(121, 91)
        Me.Button71.Name = "Button71"
        Me.Button71.Size = New System.Drawing.Size(87, 23)
        Me.Button71.TabIndex = 17
        Me.Button71.Text = "Fermer"
        Me.Button71.UseVisualStyleBackColor = False
        'Button70
        Me.Button70.BackColor = System.Drawing.Color.Lime
        Me.Button70.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button70.ForeColor = System.Drawing.Color.Black
        Me.Button70.Location = New System.Drawing.Point(3, 91)
        Me.Button70.Name = "Button70"
        Me.Button70.Size = New System.Drawing.Size(87, 23)
        Me.Button70.TabIndex = 1
        Me.Button70.Text = "Valider"
        Me.Button70.UseVisualStyleBackColor = False
        'ListBox10
        Me.ListBox10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListBox10.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ListBox10.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox10.ItemHeight = 12
        Me.ListBox10.Location = New System.Drawing.Point(3, 16)
        Me.ListBox10.Margin = New System.Windows.Forms.Padding(1)
        Me.ListBox10.Name = "ListBox10"
        Me.ListBox10.Size = New System.Drawing.Size(205, 74)
        Me.ListBox10.TabIndex = 16
        'Button54
        Me.Button54.BackColor = System.Drawing.Color.Yellow
        Me.Button54.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button54.Location = New System.Drawing.Point(6, 234)
        Me.Button54.Name = "Button54"
        Me.Button54.Size = New System.Drawing.Size(257, 23)
        Me.Button54.TabIndex = 17
        Me.Button54.Text = "Choisir un autre encodeur"
        Me.Button54.UseVisualStyleBackColor = False
        'TextBox6
        Me.TextBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox6.Location = New System.Drawing.Point(45, 259)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(140, 23)
        Me.TextBox6.TabIndex = 14
        'Label17
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(8, 263)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(51, 17)
        Me.Label17.TabIndex = 13
        Me.Label17.Text = "Préfixe"
        'PictureBox6
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.InitialImage = Nothing
        Me.PictureBox6.Location = New System.Drawing.Point(295, 21)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(15, 17)
        Me.PictureBox6.TabIndex = 10
        Me.PictureBox6.TabStop = False
        'PictureBox5
        Me.PictureBox5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.InitialImage = Nothing
        Me.PictureBox5.Location = New System.Drawing.Point(223, 21)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(17, 17)
        Me.PictureBox5.TabIndex = 10
        Me.PictureBox5.TabStop = False
        'ListBox3
        Me.ListBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox3.Location = New System.Drawing.Point(317, 20)
        Me.ListBox3.Name = "ListBox3"
        Me.ListBox3.Size = New System.Drawing.Size(210, 89)
        Me.ListBox3.TabIndex = 7
        'ListBox2
        Me.ListBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox2.Location = New System.Drawing.Point(6, 20)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(210, 89)
        Me.ListBox2.TabIndex = 7
        'Label39
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Label39.ForeColor = System.Drawing.Color.Red
        Me.Label39.Location = New System.Drawing.Point(254, 256)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(270, 25)
        Me.Label39.TabIndex = 16
        Me.Label39.Text = "Caractères autorisés pour l'identification : 0 - 9   a - z   A - Z "
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'GroupBox15
        Me.GroupBox15.Controls.Add(Me.Label38)
        Me.GroupBox15.Controls.Add(Me.Label35)
        Me.GroupBox15.Controls.Add(Me.ComboBox2)
        Me.GroupBox15.Controls.Add(Me.Button29)
        Me.GroupBox15.Location = New System.Drawing.Point(5, 7)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(278, 75)
        Me.GroupBox15.TabIndex = 13
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Projections"
        'Label38
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Label38.ForeColor = System.Drawing.Color.Red
        Me.Label38.Location = New System.Drawing.Point(0, 52)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(282, 14)
        Me.Label38.TabIndex = 16
        Me.Label38.Text = "La projection Gnomonique n'est pas applicable sur un planisphère"
        Me.Label38.Visible = False
        'Label35
        Me.Label35.Location = New System.Drawing.Point(0, 13)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(157, 13)
        Me.Label35.TabIndex = 15
        Me.Label35.Text = "Choisir une projection"
        'GroupBox16
        Me.GroupBox16.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GroupBox16.Controls.Add(Me.GroupBox15)
        Me.GroupBox16.Controls.Add(Me.Panel4)
        Me.GroupBox16.Location = New System.Drawing.Point(5, 640)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(289, 206)
        Me.GroupBox16.TabIndex = 12
        Me.GroupBox16.TabStop = False
        'Panel4
        Me.Panel4.Controls.Add(Me.Button30)
        Me.Panel4.Controls.Add(Me.Label22)
        Me.Panel4.Controls.Add(Me.TextBox8)
        Me.Panel4.Controls.Add(Me.TextBox7)
        Me.Panel4.Controls.Add(Me.Label21)
        Me.Panel4.Controls.Add(Me.Label20)
        Me.Panel4.Controls.Add(Me.Label19)
        Me.Panel4.Controls.Add(Me.Label18)
        Me.Panel4.Location = New System.Drawing.Point(2, 85)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(285, 119)
        Me.Panel4.TabIndex = 5
        Me.Panel4.Visible = False
        'Label22
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Label22.ForeColor = System.Drawing.Color.Red
        Me.Label22.Location = New System.Drawing.Point(4, 58)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(279, 45)
        Me.Label22.TabIndex = 11
        Me.Label22.Text = "Les coordonnées de ce point n'ont pas à être modifiées. Si vous voulez quand-même" & _
            " pouvoir les modifier, cliquez sur le bouton..."
        'TextBox8
        Me.TextBox8.Location = New System.Drawing.Point(192, 31)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(70, 23)
        Me.TextBox8.TabIndex = 9
        Me.TextBox8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'TextBox7
        Me.TextBox7.Location = New System.Drawing.Point(25, 32)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(70, 23)
        Me.TextBox7.TabIndex = 10
        Me.TextBox7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'Label21
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(262, 35)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(18, 17)
        Me.Label21.TabIndex = 6
        Me.Label21.Text = "° "
        'Label20
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(95, 35)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(131, 17)
        Me.Label20.TabIndex = 5
        Me.Label20.Text = "°                         Y="
        'Label19
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(4, 35)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(29, 17)
        Me.Label19.TabIndex = 8
        Me.Label19.Text = "X ="
        'Label18
        Me.Label18.Location = New System.Drawing.Point(58, 15)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(183, 13)
        Me.Label18.TabIndex = 7
        Me.Label18.Text = "Point tangent au plan de projection"
        'GroupBox17
        Me.GroupBox17.BackColor = System.Drawing.Color.Azure
        Me.GroupBox17.Controls.Add(Me.Label30)
        Me.GroupBox17.Controls.Add(Me.Label23)
        Me.GroupBox17.Location = New System.Drawing.Point(22, 867)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(350, 73)
        Me.GroupBox17.TabIndex = 13
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Visible = False
        'Label30
        Me.Label30.BackColor = System.Drawing.Color.Azure
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label30.ForeColor = System.Drawing.Color.Blue
        Me.Label30.Location = New System.Drawing.Point(5, 56)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(344, 13)
        Me.Label30.TabIndex = 12
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label23
        Me.Label23.BackColor = System.Drawing.Color.Azure
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label23.ForeColor = System.Drawing.Color.Fuchsia
        Me.Label23.Location = New System.Drawing.Point(5, 8)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(344, 49)
        Me.Label23.TabIndex = 1
        Me.Label23.Text = "Patientez svp..."
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'ImageList1
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        Me.ImageList1.Images.SetKeyName(8, "")
        Me.ImageList1.Images.SetKeyName(9, "Interrogation.ico")
        'Label8
        Me.Label8.BackColor = System.Drawing.Color.White
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(8, 2)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(784, 15)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Dessin"
        Me.Label8.Visible = False
        'Panel1
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(5, 20)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(59, 62)
        Me.Panel1.TabIndex = 1
        Me.Panel1.Visible = False
        'PictureBox1
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Cross
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(47, 49)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        'PrintPreviewDialog1
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        'ToolTip1
        Me.ToolTip1.AutomaticDelay = 1000
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.ForeColor = System.Drawing.Color.Blue
        Me.ToolTip1.InitialDelay = 1000
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 200
        'Form1
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1924, 845)
        Me.Controls.Add(Me.GroupBox17)
        Me.Controls.Add(Me.GroupBox16)
        Me.Controls.Add(Me.GroupBox13)
        Me.Controls.Add(Me.GroupBox11)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Lanlero"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        CType(Me.NumericUpDown6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox23.ResumeLayout(False)
        Me.GroupBox23.PerformLayout()
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox19.PerformLayout()
        Me.GroupBox20.ResumeLayout(False)
        Me.GroupBox20.PerformLayout()
        Me.GroupBox18.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.NumericUpDown7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.PanelBoutons.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox26.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.GroupBox24.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox11.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox30.ResumeLayout(False)
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox16.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
