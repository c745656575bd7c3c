Namespace Lorbeto
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucColour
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
        Me.components = New System.ComponentModel.Container()
        Me.cmdPicker = New System.Windows.Forms.Button()
        Me.picSample2 = New System.Windows.Forms.PictureBox()
        Me.PicSample = New System.Windows.Forms.PictureBox()
        Me.cmdDefaults = New System.Windows.Forms.Button()
        Me.HSRed = New System.Windows.Forms.HScrollBar()
        Me.HSGreen = New System.Windows.Forms.HScrollBar()
        Me.HSAlpha = New System.Windows.Forms.HScrollBar()
        Me.HSBlue = New System.Windows.Forms.HScrollBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me._Label1_3 = New System.Windows.Forms.Label()
        Me._Label1_4 = New System.Windows.Forms.Label()
        Me._Label1_5 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.picSample2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSample, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdPicker
        '
        Me.cmdPicker.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPicker.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPicker.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdPicker.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPicker.Location = New System.Drawing.Point(255, 78)
        Me.cmdPicker.Name = "cmdPicker"
        Me.cmdPicker.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPicker.Size = New System.Drawing.Size(64, 22)
        Me.cmdPicker.TabIndex = 21
        Me.cmdPicker.Text = "Picker"
        Me.cmdPicker.UseVisualStyleBackColor = True
        '
        'picSample2
        '
        Me.picSample2.BackColor = System.Drawing.Color.Black
        Me.picSample2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picSample2.Cursor = System.Windows.Forms.Cursors.Default
        Me.picSample2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picSample2.Location = New System.Drawing.Point(177, 41)
        Me.picSample2.Name = "picSample2"
        Me.picSample2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picSample2.Size = New System.Drawing.Size(142, 24)
        Me.picSample2.TabIndex = 11
        Me.picSample2.TabStop = False
        '
        'PicSample
        '
        Me.PicSample.BackColor = System.Drawing.Color.White
        Me.PicSample.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicSample.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicSample.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PicSample.Location = New System.Drawing.Point(177, 13)
        Me.PicSample.Name = "PicSample"
        Me.PicSample.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicSample.Size = New System.Drawing.Size(142, 22)
        Me.PicSample.TabIndex = 7
        Me.PicSample.TabStop = False
        '
        'cmdDefaults
        '
        Me.cmdDefaults.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDefaults.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDefaults.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDefaults.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDefaults.Location = New System.Drawing.Point(177, 78)
        Me.cmdDefaults.Name = "cmdDefaults"
        Me.cmdDefaults.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDefaults.Size = New System.Drawing.Size(72, 22)
        Me.cmdDefaults.TabIndex = 0
        Me.cmdDefaults.Text = "Default"
        Me.cmdDefaults.UseVisualStyleBackColor = True
        '
        'HSRed
        '
        Me.HSRed.Cursor = System.Windows.Forms.Cursors.Default
        Me.HSRed.LargeChange = 1
        Me.HSRed.Location = New System.Drawing.Point(25, 4)
        Me.HSRed.Maximum = 32767
        Me.HSRed.Name = "HSRed"
        Me.HSRed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HSRed.Size = New System.Drawing.Size(137, 22)
        Me.HSRed.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.HSRed, "Red")
        '
        'HSGreen
        '
        Me.HSGreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.HSGreen.LargeChange = 1
        Me.HSGreen.Location = New System.Drawing.Point(25, 29)
        Me.HSGreen.Maximum = 32767
        Me.HSGreen.Name = "HSGreen"
        Me.HSGreen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HSGreen.Size = New System.Drawing.Size(137, 22)
        Me.HSGreen.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.HSGreen, "Green")
        '
        'HSAlpha
        '
        Me.HSAlpha.Cursor = System.Windows.Forms.Cursors.Default
        Me.HSAlpha.LargeChange = 1
        Me.HSAlpha.Location = New System.Drawing.Point(25, 78)
        Me.HSAlpha.Maximum = 32767
        Me.HSAlpha.Name = "HSAlpha"
        Me.HSAlpha.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HSAlpha.Size = New System.Drawing.Size(137, 22)
        Me.HSAlpha.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.HSAlpha, "Transparency")
        '
        'HSBlue
        '
        Me.HSBlue.Cursor = System.Windows.Forms.Cursors.Default
        Me.HSBlue.LargeChange = 1
        Me.HSBlue.Location = New System.Drawing.Point(25, 54)
        Me.HSBlue.Maximum = 32767
        Me.HSBlue.Name = "HSBlue"
        Me.HSBlue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HSBlue.Size = New System.Drawing.Size(137, 22)
        Me.HSBlue.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.HSBlue, "Blue")
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(5, 78)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(17, 22)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "A"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_Label1_3
        '
        Me._Label1_3.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_3.Location = New System.Drawing.Point(5, 29)
        Me._Label1_3.Name = "_Label1_3"
        Me._Label1_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_3.Size = New System.Drawing.Size(17, 22)
        Me._Label1_3.TabIndex = 10
        Me._Label1_3.Text = "G"
        Me._Label1_3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_Label1_4
        '
        Me._Label1_4.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_4.Location = New System.Drawing.Point(5, 54)
        Me._Label1_4.Name = "_Label1_4"
        Me._Label1_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_4.Size = New System.Drawing.Size(17, 22)
        Me._Label1_4.TabIndex = 9
        Me._Label1_4.Text = "B"
        Me._Label1_4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_Label1_5
        '
        Me._Label1_5.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_5.Location = New System.Drawing.Point(5, 4)
        Me._Label1_5.Name = "_Label1_5"
        Me._Label1_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_5.Size = New System.Drawing.Size(17, 22)
        Me._Label1_5.TabIndex = 8
        Me._Label1_5.Text = "R"
        Me._Label1_5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ucColour
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cmdPicker)
        Me.Controls.Add(Me.picSample2)
        Me.Controls.Add(Me._Label1_5)
        Me.Controls.Add(Me.PicSample)
        Me.Controls.Add(Me._Label1_4)
        Me.Controls.Add(Me.cmdDefaults)
        Me.Controls.Add(Me._Label1_3)
        Me.Controls.Add(Me.HSRed)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.HSGreen)
        Me.Controls.Add(Me.HSBlue)
        Me.Controls.Add(Me.HSAlpha)
        Me.Name = "ucColour"
        Me.Size = New System.Drawing.Size(328, 106)
        CType(Me.picSample2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSample, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdPicker As System.Windows.Forms.Button
    Public WithEvents picSample2 As System.Windows.Forms.PictureBox
    Public WithEvents PicSample As System.Windows.Forms.PictureBox
    Public WithEvents cmdDefaults As System.Windows.Forms.Button
    Public WithEvents HSRed As System.Windows.Forms.HScrollBar
    Public WithEvents HSGreen As System.Windows.Forms.HScrollBar
    Public WithEvents HSAlpha As System.Windows.Forms.HScrollBar
    Public WithEvents HSBlue As System.Windows.Forms.HScrollBar
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents _Label1_3 As System.Windows.Forms.Label
    Public WithEvents _Label1_4 As System.Windows.Forms.Label
    Public WithEvents _Label1_5 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
End Namespace
