Namespace esmp_installer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonH1 = New esmp_installer.ButtonH()
        Me.ButtonD2 = New esmp_installer.ButtonD()
        Me.ButtonD1 = New esmp_installer.ButtonD()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.PictureBox1.Location = New System.Drawing.Point(-1, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(484, 36)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(169, 20)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "ES-Music Player Installer"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(11, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(346, 153)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'ButtonH1
        '
        Me.ButtonH1.BackColor = System.Drawing.Color.Transparent
        Me.ButtonH1.BackgroundImage = CType(resources.GetObject("ButtonH1.BackgroundImage"), System.Drawing.Image)
        Me.ButtonH1.FlatAppearance.BorderSize = 0
        Me.ButtonH1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ButtonH1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ButtonH1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonH1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonH1.ForeColor = System.Drawing.Color.White
        Me.ButtonH1.Location = New System.Drawing.Point(454, 5)
        Me.ButtonH1.Name = "ButtonH1"
        Me.ButtonH1.Size = New System.Drawing.Size(25, 25)
        Me.ButtonH1.TabIndex = 3
        Me.ButtonH1.Text = "×"
        Me.ButtonH1.UseVisualStyleBackColor = False
        '
        'ButtonD2
        '
        Me.ButtonD2.BackColor = System.Drawing.Color.Transparent
        Me.ButtonD2.BackgroundImage = CType(resources.GetObject("ButtonD2.BackgroundImage"), System.Drawing.Image)
        Me.ButtonD2.FlatAppearance.BorderSize = 0
        Me.ButtonD2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ButtonD2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ButtonD2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonD2.ForeColor = System.Drawing.Color.White
        Me.ButtonD2.Location = New System.Drawing.Point(262, 174)
        Me.ButtonD2.Name = "ButtonD2"
        Me.ButtonD2.Size = New System.Drawing.Size(110, 30)
        Me.ButtonD2.TabIndex = 1
        Me.ButtonD2.Text = "Exit"
        Me.ButtonD2.UseVisualStyleBackColor = False
        '
        'ButtonD1
        '
        Me.ButtonD1.BackColor = System.Drawing.Color.Transparent
        Me.ButtonD1.BackgroundImage = CType(resources.GetObject("ButtonD1.BackgroundImage"), System.Drawing.Image)
        Me.ButtonD1.FlatAppearance.BorderSize = 0
        Me.ButtonD1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ButtonD1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ButtonD1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonD1.ForeColor = System.Drawing.Color.White
        Me.ButtonD1.Location = New System.Drawing.Point(373, 174)
        Me.ButtonD1.Name = "ButtonD1"
        Me.ButtonD1.Size = New System.Drawing.Size(110, 30)
        Me.ButtonD1.TabIndex = 0
        Me.ButtonD1.Text = "Install"
        Me.ButtonD1.UseVisualStyleBackColor = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox1.ForeColor = System.Drawing.Color.White
        Me.CheckBox1.Location = New System.Drawing.Point(14, 143)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(144, 17)
        Me.CheckBox1.TabIndex = 6
        Me.CheckBox1.Text = "Create Desktop ShortCut"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox2.ForeColor = System.Drawing.Color.White
        Me.CheckBox2.Location = New System.Drawing.Point(167, 143)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(102, 17)
        Me.CheckBox2.TabIndex = 7
        Me.CheckBox2.Text = "Run After Install"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(483, 205)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ButtonH1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ButtonD2)
        Me.Controls.Add(Me.ButtonD1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "s"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonD1 As esmp_installer.ButtonD
    Friend WithEvents ButtonD2 As esmp_installer.ButtonD
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonH1 As esmp_installer.ButtonH
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox

End Class
End Namespace
