<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class lang_choose
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.sel_lang = New System.Windows.Forms.DomainUpDown
        Me.SuspendLayout()
        '
        'sel_lang
        '
        Me.sel_lang.BackColor = System.Drawing.Color.Black
        Me.sel_lang.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.sel_lang.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sel_lang.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sel_lang.ForeColor = System.Drawing.Color.White
        Me.sel_lang.Location = New System.Drawing.Point(0, 0)
        Me.sel_lang.Name = "sel_lang"
        Me.sel_lang.Size = New System.Drawing.Size(150, 16)
        Me.sel_lang.TabIndex = 0
        Me.sel_lang.Text = "Francais"
        '
        'lang_choose
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.sel_lang)
        Me.Name = "lang_choose"
        Me.Size = New System.Drawing.Size(150, 26)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents sel_lang As System.Windows.Forms.DomainUpDown

End Class
