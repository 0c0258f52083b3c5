<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.OpenDlg = New System.Windows.Forms.OpenFileDialog()
        Me.nuAsset = New System.Windows.Forms.NumericUpDown()
        Me.pbTexture = New System.Windows.Forms.PictureBox()
        Me.tbDecView = New System.Windows.Forms.TextBox()
        Me.AnimTimer = New System.Windows.Forms.Timer(Me.components)
        CType(Me.nuAsset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbTexture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOpen
        '
        Me.btnOpen.Location = New System.Drawing.Point(12, 12)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(75, 23)
        Me.btnOpen.TabIndex = 0
        Me.btnOpen.Text = "Open"
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'OpenDlg
        '
        Me.OpenDlg.Filter = "TEXTURES.DAT|TEXTURES.DAT|All files|*.*"
        '
        'nuAsset
        '
        Me.nuAsset.Location = New System.Drawing.Point(93, 13)
        Me.nuAsset.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nuAsset.Name = "nuAsset"
        Me.nuAsset.Size = New System.Drawing.Size(120, 20)
        Me.nuAsset.TabIndex = 1
        '
        'pbTexture
        '
        Me.pbTexture.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbTexture.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pbTexture.Location = New System.Drawing.Point(12, 41)
        Me.pbTexture.Name = "pbTexture"
        Me.pbTexture.Size = New System.Drawing.Size(393, 282)
        Me.pbTexture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbTexture.TabIndex = 2
        Me.pbTexture.TabStop = False
        '
        'tbDecView
        '
        Me.tbDecView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDecView.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.tbDecView.Location = New System.Drawing.Point(12, 329)
        Me.tbDecView.Multiline = True
        Me.tbDecView.Name = "tbDecView"
        Me.tbDecView.ReadOnly = True
        Me.tbDecView.Size = New System.Drawing.Size(393, 149)
        Me.tbDecView.TabIndex = 3
        '
        'AnimTimer
        '
        Me.AnimTimer.Enabled = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(417, 490)
        Me.Controls.Add(Me.tbDecView)
        Me.Controls.Add(Me.pbTexture)
        Me.Controls.Add(Me.nuAsset)
        Me.Controls.Add(Me.btnOpen)
        Me.Name = "Form1"
        Me.Text = "TurokReader"
        CType(Me.nuAsset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbTexture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents OpenDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents nuAsset As System.Windows.Forms.NumericUpDown
    Friend WithEvents pbTexture As System.Windows.Forms.PictureBox
    Friend WithEvents tbDecView As System.Windows.Forms.TextBox
    Friend WithEvents AnimTimer As System.Windows.Forms.Timer

End Class
