<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class loading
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
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar
        Me.text_sub = New System.Windows.Forms.Label
        Me.text_tot = New System.Windows.Forms.Label
        Me.text_info = New System.Windows.Forms.Label
        Me.text_current = New System.Windows.Forms.Label
        Me.text_current_obj = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'ProgressBar1
        '
        Me.ProgressBar1.BackColor = System.Drawing.Color.FromArgb(CType(CType(97, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(97, Byte), Integer))
        Me.ProgressBar1.ForeColor = System.Drawing.Color.Black
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 88)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(408, 16)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 15
        '
        'ProgressBar2
        '
        Me.ProgressBar2.BackColor = System.Drawing.Color.FromArgb(CType(CType(97, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(97, Byte), Integer))
        Me.ProgressBar2.ForeColor = System.Drawing.Color.Black
        Me.ProgressBar2.Location = New System.Drawing.Point(12, 53)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(408, 16)
        Me.ProgressBar2.Step = 1
        Me.ProgressBar2.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar2.TabIndex = 16
        '
        'text_sub
        '
        Me.text_sub.AutoSize = True
        Me.text_sub.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.text_sub.ForeColor = System.Drawing.Color.White
        Me.text_sub.Location = New System.Drawing.Point(12, 37)
        Me.text_sub.Name = "text_sub"
        Me.text_sub.Size = New System.Drawing.Size(45, 13)
        Me.text_sub.TabIndex = 17
        Me.text_sub.Text = "Label1"
        '
        'text_tot
        '
        Me.text_tot.AutoSize = True
        Me.text_tot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.text_tot.ForeColor = System.Drawing.Color.White
        Me.text_tot.Location = New System.Drawing.Point(12, 72)
        Me.text_tot.Name = "text_tot"
        Me.text_tot.Size = New System.Drawing.Size(45, 13)
        Me.text_tot.TabIndex = 18
        Me.text_tot.Text = "Label2"
        '
        'text_info
        '
        Me.text_info.AutoSize = True
        Me.text_info.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.text_info.ForeColor = System.Drawing.Color.White
        Me.text_info.Location = New System.Drawing.Point(12, 9)
        Me.text_info.Name = "text_info"
        Me.text_info.Size = New System.Drawing.Size(45, 13)
        Me.text_info.TabIndex = 19
        Me.text_info.Text = "Label1"
        '
        'text_current
        '
        Me.text_current.AutoSize = True
        Me.text_current.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.text_current.ForeColor = System.Drawing.Color.White
        Me.text_current.Location = New System.Drawing.Point(12, 107)
        Me.text_current.Name = "text_current"
        Me.text_current.Size = New System.Drawing.Size(45, 13)
        Me.text_current.TabIndex = 20
        Me.text_current.Text = "Label1"
        '
        'text_current_obj
        '
        Me.text_current_obj.AutoSize = True
        Me.text_current_obj.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.text_current_obj.ForeColor = System.Drawing.Color.White
        Me.text_current_obj.Location = New System.Drawing.Point(12, 120)
        Me.text_current_obj.Name = "text_current_obj"
        Me.text_current_obj.Size = New System.Drawing.Size(45, 13)
        Me.text_current_obj.TabIndex = 21
        Me.text_current_obj.Text = "Label1"
        '
        'loading
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(97, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(97, Byte), Integer))
        Me.Controls.Add(Me.text_current_obj)
        Me.Controls.Add(Me.text_current)
        Me.Controls.Add(Me.text_info)
        Me.Controls.Add(Me.text_tot)
        Me.Controls.Add(Me.text_sub)
        Me.Controls.Add(Me.ProgressBar2)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Name = "loading"
        Me.Size = New System.Drawing.Size(435, 139)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private ProgressBar1 As System.Windows.Forms.ProgressBar
    Private ProgressBar2 As System.Windows.Forms.ProgressBar
    Private text_sub As System.Windows.Forms.Label
    Private text_tot As System.Windows.Forms.Label
    Private text_info As System.Windows.Forms.Label
    Private text_current As System.Windows.Forms.Label
    Private text_current_obj As System.Windows.Forms.Label

End Class
