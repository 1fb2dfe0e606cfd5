<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCDAufZu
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCDAufZu))
        Me.cmdAuf = New System.Windows.Forms.Button()
        Me.cmdZu = New System.Windows.Forms.Button()
        Me.lstCD = New System.Windows.Forms.ListBox()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmdAuf
        '
        Me.cmdAuf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAuf.Location = New System.Drawing.Point(13, 54)
        Me.cmdAuf.Name = "cmdAuf"
        Me.cmdAuf.Size = New System.Drawing.Size(43, 26)
        Me.cmdAuf.TabIndex = 0
        Me.cmdAuf.Text = "Auf"
        Me.cmdAuf.UseVisualStyleBackColor = True
        '
        'cmdZu
        '
        Me.cmdZu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdZu.Location = New System.Drawing.Point(62, 54)
        Me.cmdZu.Name = "cmdZu"
        Me.cmdZu.Size = New System.Drawing.Size(43, 26)
        Me.cmdZu.TabIndex = 1
        Me.cmdZu.Text = "Zu"
        Me.cmdZu.UseVisualStyleBackColor = True
        '
        'lstCD
        '
        Me.lstCD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstCD.FormattingEnabled = True
        Me.lstCD.ItemHeight = 16
        Me.lstCD.Location = New System.Drawing.Point(13, 12)
        Me.lstCD.Name = "lstCD"
        Me.lstCD.Size = New System.Drawing.Size(141, 36)
        Me.lstCD.TabIndex = 3
        '
        'cmdExit
        '
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.Location = New System.Drawing.Point(111, 54)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(43, 26)
        Me.cmdExit.TabIndex = 2
        Me.cmdExit.Text = "End"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'frmCDAufZu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(166, 86)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.lstCD)
        Me.Controls.Add(Me.cmdZu)
        Me.Controls.Add(Me.cmdAuf)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCDAufZu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "CD Auf>Zu - PELVORO.de"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdAuf As System.Windows.Forms.Button
    Friend WithEvents cmdZu As System.Windows.Forms.Button
    Friend WithEvents lstCD As System.Windows.Forms.ListBox
    Friend WithEvents cmdExit As System.Windows.Forms.Button

End Class
