<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.rbQ3 = New System.Windows.Forms.RadioButton()
        Me.rbRTCW = New System.Windows.Forms.RadioButton()
        Me.rbET = New System.Windows.Forms.RadioButton()
        Me.rtbox = New System.Windows.Forms.RichTextBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.opedial = New System.Windows.Forms.OpenFileDialog()
        Me.savedial = New System.Windows.Forms.SaveFileDialog()
        Me.butchange = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.mlang = New Decompilateur.lang_choose()
        Me.c_Load = New Decompilateur.loading()
        Me.Btn_close = New Decompilateur.btn_close()
        Me.SuspendLayout()
        '
        'rbQ3
        '
        Me.rbQ3.BackgroundImage = My.Resources.Resources.q3_logo
        Me.rbQ3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.rbQ3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbQ3.Location = New System.Drawing.Point(394, 36)
        Me.rbQ3.Name = "rbQ3"
        Me.rbQ3.Size = New System.Drawing.Size(54, 20)
        Me.rbQ3.TabIndex = 12
        Me.rbQ3.Tag = "Quake3|quake3.exe"
        Me.rbQ3.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.rbQ3.UseVisualStyleBackColor = True
        '
        'rbRTCW
        '
        Me.rbRTCW.BackgroundImage = My.Resources.Resources.rtcw_logo
        Me.rbRTCW.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.rbRTCW.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbRTCW.Location = New System.Drawing.Point(331, 36)
        Me.rbRTCW.Name = "rbRTCW"
        Me.rbRTCW.Size = New System.Drawing.Size(57, 20)
        Me.rbRTCW.TabIndex = 11
        Me.rbRTCW.Tag = "Return To Castle Wolfenstein|WolfSP.exe"
        Me.rbRTCW.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.rbRTCW.UseVisualStyleBackColor = True
        '
        'rbET
        '
        Me.rbET.BackgroundImage = My.Resources.Resources.ET_logo
        Me.rbET.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.rbET.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbET.Location = New System.Drawing.Point(266, 36)
        Me.rbET.Name = "rbET"
        Me.rbET.Size = New System.Drawing.Size(59, 20)
        Me.rbET.TabIndex = 10
        Me.rbET.Tag = "Wolfenstein Enemy Territory|ET.exe"
        Me.rbET.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.rbET.UseVisualStyleBackColor = True
        '
        'rtbox
        '
        Me.rtbox.AcceptsTab = True
        Me.rtbox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.rtbox.BackColor = System.Drawing.Color.FromArgb(CType(CType(97, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(97, Byte), Integer))
        Me.rtbox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtbox.CausesValidation = False
        Me.rtbox.DetectUrls = False
        Me.rtbox.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbox.ForeColor = System.Drawing.Color.White
        Me.rtbox.Location = New System.Drawing.Point(26, 66)
        Me.rtbox.Name = "rtbox"
        Me.rtbox.ReadOnly = True
        Me.rtbox.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.rtbox.Size = New System.Drawing.Size(620, 317)
        Me.rtbox.TabIndex = 8
        Me.rtbox.Text = ""
        Me.rtbox.WordWrap = False
        '
        'LinkLabel1
        '
        Me.LinkLabel1.ActiveLinkColor = System.Drawing.Color.White
        Me.LinkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.DisabledLinkColor = System.Drawing.Color.White
        Me.LinkLabel1.LinkColor = System.Drawing.Color.White
        Me.LinkLabel1.Location = New System.Drawing.Point(560, 386)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(86, 13)
        Me.LinkLabel1.TabIndex = 7
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "www.studio.example"
        Me.LinkLabel1.VisitedLinkColor = System.Drawing.Color.White
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(11, 386)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "By Nemo"
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.BackColor = System.Drawing.Color.Black
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button2.ForeColor = System.Drawing.Color.White
        Me.Button2.Location = New System.Drawing.Point(454, 12)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "Parcourir"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(148, 386)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Langue"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(12, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Fichier"
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(97, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(97, Byte), Integer))
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.ForeColor = System.Drawing.Color.White
        Me.TextBox1.Location = New System.Drawing.Point(56, 17)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(392, 13)
        Me.TextBox1.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackColor = System.Drawing.Color.Black
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Location = New System.Drawing.Point(535, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Decompiler"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'opedial
        '
        Me.opedial.Filter = "Fichiers BSP|*.bsp|Tous les fichiers|*.*"
        Me.opedial.Title = "Ouverture du .BSP"
        '
        'savedial
        '
        Me.savedial.Title = "Sauvegarde du .map"
        '
        'butchange
        '
        Me.butchange.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butchange.BackColor = System.Drawing.Color.Black
        Me.butchange.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.butchange.ForeColor = System.Drawing.Color.White
        Me.butchange.Location = New System.Drawing.Point(454, 35)
        Me.butchange.Name = "butchange"
        Me.butchange.Size = New System.Drawing.Size(156, 23)
        Me.butchange.TabIndex = 13
        Me.butchange.Text = "Changer de répertoire"
        Me.butchange.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(12, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Sortie :"
        '
        'mlang
        '
        Me.mlang.BackColor = System.Drawing.Color.Transparent
        Me.mlang.Location = New System.Drawing.Point(266, 386)
        Me.mlang.Name = "mlang"
        Me.mlang.Size = New System.Drawing.Size(94, 19)
        Me.mlang.TabIndex = 15
        '
        'c_Load
        '
        Me.c_Load.BackColor = System.Drawing.Color.FromArgb(CType(CType(97, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(97, Byte), Integer))
        Me.c_Load.Location = New System.Drawing.Point(94, 155)
        Me.c_Load.Name = "c_Load"
        Me.c_Load.pbar_sub_inc = 0
        Me.c_Load.pbar_tot_inc = 0
        Me.c_Load.Size = New System.Drawing.Size(435, 139)
        Me.c_Load.TabIndex = 14
        Me.c_Load.Visible = False
        '
        'Btn_close
        '
        Me.Btn_close.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_close.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Btn_close.BackColor = System.Drawing.Color.Transparent
        Me.Btn_close.BackgroundImage = CType(resources.GetObject("Btn_close.BackgroundImage"), System.Drawing.Image)
        Me.Btn_close.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Btn_close.Location = New System.Drawing.Point(616, 5)
        Me.Btn_close.Name = "Btn_close"
        Me.Btn_close.Size = New System.Drawing.Size(30, 30)
        Me.Btn_close.TabIndex = 9
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.BackgroundImage = My.Resources.Resources.back
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ControlBox = False
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.mlang)
        Me.Controls.Add(Me.c_Load)
        Me.Controls.Add(Me.butchange)
        Me.Controls.Add(Me.rbQ3)
        Me.Controls.Add(Me.rbRTCW)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.rbET)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Btn_close)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.rtbox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(664, 432)
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.Text = "Wolf:ET Decompilateur"
        ' Set after Text: Mono sizes the frame for the caption present when ClientSize is set.
        Me.ClientSize = New System.Drawing.Size(658, 408)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents opedial As System.Windows.Forms.OpenFileDialog
    Friend WithEvents savedial As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents rtbox As System.Windows.Forms.RichTextBox
    Friend WithEvents Btn_close As Decompilateur.btn_close
    Friend WithEvents rbQ3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbRTCW As System.Windows.Forms.RadioButton
    Friend WithEvents rbET As System.Windows.Forms.RadioButton
    Friend WithEvents butchange As System.Windows.Forms.Button
    Private WithEvents c_Load As Decompilateur.loading
    Friend WithEvents mlang As Decompilateur.lang_choose
    Friend WithEvents Label4 As System.Windows.Forms.Label

End Class
