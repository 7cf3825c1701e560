<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.DesktopToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActiveWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RectangelAreaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsBMPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsPNGToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CaptureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DesktopToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActiveWindowToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RectangelAreaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdvancedCaptureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DesktopRegionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActiveWindowRegionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ByHWNDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegionByHWNDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegionByHWNDXTimesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DesktopRegionXTimesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(12, 80)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(794, 397)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripDropDownButton1, Me.ToolStripSeparator1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.MinimumSize = New System.Drawing.Size(0, 50)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(830, 50)
        Me.ToolStrip1.TabIndex = 5
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DesktopToolStripMenuItem, Me.ActiveWindowToolStripMenuItem, Me.RectangelAreaToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(45, 47)
        Me.ToolStripDropDownButton1.Text = "ToolStripDropDownButton1"
        '
        'DesktopToolStripMenuItem
        '
        Me.DesktopToolStripMenuItem.Name = "DesktopToolStripMenuItem"
        Me.DesktopToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.DesktopToolStripMenuItem.Text = "Desktop"
        '
        'ActiveWindowToolStripMenuItem
        '
        Me.ActiveWindowToolStripMenuItem.Name = "ActiveWindowToolStripMenuItem"
        Me.ActiveWindowToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.ActiveWindowToolStripMenuItem.Text = "Active window"
        '
        'RectangelAreaToolStripMenuItem
        '
        Me.RectangelAreaToolStripMenuItem.Name = "RectangelAreaToolStripMenuItem"
        Me.RectangelAreaToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.RectangelAreaToolStripMenuItem.Text = "Rectangel Area"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 50)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(94, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Verzögerung in ms"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(194, 30)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(63, 20)
        Me.TextBox1.TabIndex = 7
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox1.Location = New System.Drawing.Point(97, 52)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(80, 17)
        Me.CheckBox1.TabIndex = 8
        Me.CheckBox1.Text = "Play Sound"
        Me.CheckBox1.UseVisualStyleBackColor = False
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox2.Location = New System.Drawing.Point(298, 29)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(138, 17)
        Me.CheckBox2.TabIndex = 9
        Me.CheckBox2.Text = "Capture only client Area"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox3.Location = New System.Drawing.Point(298, 52)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(156, 17)
        Me.CheckBox3.TabIndex = 10
        Me.CheckBox3.Text = "Capture with Mouse Pointer"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.CaptureToolStripMenuItem, Me.AdvancedCaptureToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(830, 24)
        Me.MenuStrip1.TabIndex = 11
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveAsBMPToolStripMenuItem, Me.SaveAsPNGToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'SaveAsBMPToolStripMenuItem
        '
        Me.SaveAsBMPToolStripMenuItem.Name = "SaveAsBMPToolStripMenuItem"
        Me.SaveAsBMPToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.SaveAsBMPToolStripMenuItem.Text = "Save as BMP"
        '
        'SaveAsPNGToolStripMenuItem
        '
        Me.SaveAsPNGToolStripMenuItem.Name = "SaveAsPNGToolStripMenuItem"
        Me.SaveAsPNGToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.SaveAsPNGToolStripMenuItem.Text = "Save as PNG"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'CaptureToolStripMenuItem
        '
        Me.CaptureToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DesktopToolStripMenuItem1, Me.ActiveWindowToolStripMenuItem1, Me.RectangelAreaToolStripMenuItem1})
        Me.CaptureToolStripMenuItem.Name = "CaptureToolStripMenuItem"
        Me.CaptureToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.CaptureToolStripMenuItem.Text = "Capture"
        '
        'DesktopToolStripMenuItem1
        '
        Me.DesktopToolStripMenuItem1.Name = "DesktopToolStripMenuItem1"
        Me.DesktopToolStripMenuItem1.Size = New System.Drawing.Size(153, 22)
        Me.DesktopToolStripMenuItem1.Text = "Desktop"
        '
        'ActiveWindowToolStripMenuItem1
        '
        Me.ActiveWindowToolStripMenuItem1.Name = "ActiveWindowToolStripMenuItem1"
        Me.ActiveWindowToolStripMenuItem1.Size = New System.Drawing.Size(153, 22)
        Me.ActiveWindowToolStripMenuItem1.Text = "Active window"
        '
        'RectangelAreaToolStripMenuItem1
        '
        Me.RectangelAreaToolStripMenuItem1.Name = "RectangelAreaToolStripMenuItem1"
        Me.RectangelAreaToolStripMenuItem1.Size = New System.Drawing.Size(153, 22)
        Me.RectangelAreaToolStripMenuItem1.Text = "Rectangel Area"
        '
        'AdvancedCaptureToolStripMenuItem
        '
        Me.AdvancedCaptureToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DesktopRegionToolStripMenuItem, Me.ActiveWindowRegionToolStripMenuItem, Me.ByHWNDToolStripMenuItem, Me.RegionByHWNDToolStripMenuItem, Me.RegionByHWNDXTimesToolStripMenuItem, Me.DesktopRegionXTimesToolStripMenuItem})
        Me.AdvancedCaptureToolStripMenuItem.Name = "AdvancedCaptureToolStripMenuItem"
        Me.AdvancedCaptureToolStripMenuItem.Size = New System.Drawing.Size(117, 20)
        Me.AdvancedCaptureToolStripMenuItem.Text = "Advanced Capture"
        '
        'DesktopRegionToolStripMenuItem
        '
        Me.DesktopRegionToolStripMenuItem.Name = "DesktopRegionToolStripMenuItem"
        Me.DesktopRegionToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.DesktopRegionToolStripMenuItem.Text = "Desktop region"
        '
        'ActiveWindowRegionToolStripMenuItem
        '
        Me.ActiveWindowRegionToolStripMenuItem.Name = "ActiveWindowRegionToolStripMenuItem"
        Me.ActiveWindowRegionToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.ActiveWindowRegionToolStripMenuItem.Text = "Active window region"
        '
        'ByHWNDToolStripMenuItem
        '
        Me.ByHWNDToolStripMenuItem.Name = "ByHWNDToolStripMenuItem"
        Me.ByHWNDToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.ByHWNDToolStripMenuItem.Text = "By Handle"
        '
        'RegionByHWNDToolStripMenuItem
        '
        Me.RegionByHWNDToolStripMenuItem.Name = "RegionByHWNDToolStripMenuItem"
        Me.RegionByHWNDToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.RegionByHWNDToolStripMenuItem.Text = "Region by Handle"
        '
        'RegionByHWNDXTimesToolStripMenuItem
        '
        Me.RegionByHWNDXTimesToolStripMenuItem.Name = "RegionByHWNDXTimesToolStripMenuItem"
        Me.RegionByHWNDXTimesToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.RegionByHWNDXTimesToolStripMenuItem.Text = "Region by Handle x times"
        '
        'DesktopRegionXTimesToolStripMenuItem
        '
        Me.DesktopRegionXTimesToolStripMenuItem.Name = "DesktopRegionXTimesToolStripMenuItem"
        Me.DesktopRegionXTimesToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.DesktopRegionXTimesToolStripMenuItem.Text = "Desktop region x times"
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox4.Location = New System.Drawing.Point(485, 30)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(108, 17)
        Me.CheckBox4.TabIndex = 12
        Me.CheckBox4.Text = "Copy to clipboard"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(591, 440)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(103, 20)
        Me.LinkLabel1.TabIndex = 13
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "www.zenvilio.de"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(830, 492)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.PictureBox1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "Form1"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents DesktopToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActiveWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RectangelAreaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CaptureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DesktopToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActiveWindowToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RectangelAreaToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdvancedCaptureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DesktopRegionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActiveWindowRegionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ByHWNDToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegionByHWNDToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegionByHWNDXTimesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DesktopRegionXTimesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsBMPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsPNGToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel

End Class
