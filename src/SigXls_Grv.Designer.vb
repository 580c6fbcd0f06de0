<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SigXls_Grv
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
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lb_nomFic = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.rbMap = New System.Windows.Forms.RadioButton
        Me.rbEmp = New System.Windows.Forms.RadioButton
        Me.tb_nomFic = New System.Windows.Forms.TextBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.cmFim = New System.Windows.Forms.Button
        Me.cmConf = New System.Windows.Forms.Button
        Me.sBar = New System.Windows.Forms.StatusBar
        Me.sbaPan1 = New System.Windows.Forms.StatusBarPanel
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.sbaPan1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.lb_nomFic)
        Me.Panel1.Location = New System.Drawing.Point(4, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(444, 31)
        Me.Panel1.TabIndex = 0
        '
        'lb_nomFic
        '
        Me.lb_nomFic.BackColor = System.Drawing.Color.LightSteelBlue
        Me.lb_nomFic.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lb_nomFic.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_nomFic.Location = New System.Drawing.Point(0, 0)
        Me.lb_nomFic.Name = "lb_nomFic"
        Me.lb_nomFic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lb_nomFic.Size = New System.Drawing.Size(440, 27)
        Me.lb_nomFic.TabIndex = 0
        Me.lb_nomFic.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.rbMap)
        Me.Panel2.Controls.Add(Me.rbEmp)
        Me.Panel2.Controls.Add(Me.tb_nomFic)
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Location = New System.Drawing.Point(4, 41)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(444, 179)
        Me.Panel2.TabIndex = 1
        '
        'rbMap
        '
        Me.rbMap.AutoSize = True
        Me.rbMap.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbMap.Location = New System.Drawing.Point(43, 120)
        Me.rbMap.Name = "rbMap"
        Me.rbMap.Size = New System.Drawing.Size(322, 20)
        Me.rbMap.TabIndex = 3
        Me.rbMap.Text = "Guardar como matriz (Comum a várias empresas)"
        Me.rbMap.UseVisualStyleBackColor = True
        '
        'rbEmp
        '
        Me.rbEmp.AutoSize = True
        Me.rbEmp.Checked = True
        Me.rbEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbEmp.Location = New System.Drawing.Point(43, 75)
        Me.rbEmp.Name = "rbEmp"
        Me.rbEmp.Size = New System.Drawing.Size(150, 20)
        Me.rbEmp.TabIndex = 2
        Me.rbEmp.TabStop = True
        Me.rbEmp.Text = "Guardar na empresa"
        Me.rbEmp.UseVisualStyleBackColor = True
        '
        'tb_nomFic
        '
        Me.tb_nomFic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tb_nomFic.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb_nomFic.Location = New System.Drawing.Point(83, 21)
        Me.tb_nomFic.Name = "tb_nomFic"
        Me.tb_nomFic.Size = New System.Drawing.Size(351, 26)
        Me.tb_nomFic.TabIndex = 1
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.Label1)
        Me.Panel4.Location = New System.Drawing.Point(7, 21)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(69, 26)
        Me.Panel4.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(7, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Ficheiro"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.cmFim)
        Me.Panel3.Controls.Add(Me.cmConf)
        Me.Panel3.Location = New System.Drawing.Point(4, 227)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(444, 42)
        Me.Panel3.TabIndex = 2
        '
        'cmFim
        '
        Me.cmFim.Location = New System.Drawing.Point(323, 3)
        Me.cmFim.Name = "cmFim"
        Me.cmFim.Size = New System.Drawing.Size(111, 31)
        Me.cmFim.TabIndex = 1
        Me.cmFim.Text = "Cancelar"
        Me.cmFim.UseVisualStyleBackColor = True
        '
        'cmConf
        '
        Me.cmConf.Location = New System.Drawing.Point(203, 3)
        Me.cmConf.Name = "cmConf"
        Me.cmConf.Size = New System.Drawing.Size(111, 31)
        Me.cmConf.TabIndex = 0
        Me.cmConf.Text = "Confirmar"
        Me.cmConf.UseVisualStyleBackColor = True
        '
        'sBar
        '
        Me.sBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sBar.Location = New System.Drawing.Point(0, 274)
        Me.sBar.Name = "sBar"
        Me.sBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbaPan1})
        Me.sBar.ShowPanels = True
        Me.sBar.Size = New System.Drawing.Size(452, 20)
        Me.sBar.SizingGrip = False
        Me.sBar.TabIndex = 6
        '
        'sbaPan1
        '
        Me.sbaPan1.MinWidth = 0
        Me.sbaPan1.Name = "sbaPan1"
        Me.sbaPan1.Width = 160
        '
        'SigXls_Grv
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(452, 294)
        Me.Controls.Add(Me.sBar)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "SigXls_Grv"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Guardar ficheiro"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        CType(Me.sbaPan1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lb_nomFic As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents tb_nomFic As System.Windows.Forms.TextBox
    Friend WithEvents rbMap As System.Windows.Forms.RadioButton
    Friend WithEvents rbEmp As System.Windows.Forms.RadioButton
    Friend WithEvents cmFim As System.Windows.Forms.Button
    Friend WithEvents cmConf As System.Windows.Forms.Button
    Friend WithEvents sBar As System.Windows.Forms.StatusBar
    Friend WithEvents sbaPan1 As System.Windows.Forms.StatusBarPanel
End Class
