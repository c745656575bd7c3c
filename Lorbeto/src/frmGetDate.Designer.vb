Namespace Lorbeto
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGetDate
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
        Me.components = New System.ComponentModel.Container()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.txtDay = New System.Windows.Forms.TextBox()
        Me.TxtMonth = New System.Windows.Forms.TextBox()
        Me.TxtYear = New System.Windows.Forms.TextBox()
        Me.lblSlash1 = New System.Windows.Forms.Label()
        Me.lblSlash2 = New System.Windows.Forms.Label()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DT1 = New System.Windows.Forms.DateTimePicker()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(346, 14)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 31)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.TabStop = False
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(346, 51)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 31)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.TabStop = False
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'txtDay
        '
        Me.txtDay.Location = New System.Drawing.Point(46, 36)
        Me.txtDay.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtDay.Name = "txtDay"
        Me.txtDay.Size = New System.Drawing.Size(39, 22)
        Me.txtDay.TabIndex = 0
        Me.txtDay.TabStop = False
        '
        'TxtMonth
        '
        Me.TxtMonth.Location = New System.Drawing.Point(114, 36)
        Me.TxtMonth.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TxtMonth.Name = "TxtMonth"
        Me.TxtMonth.Size = New System.Drawing.Size(39, 22)
        Me.TxtMonth.TabIndex = 1
        Me.TxtMonth.TabStop = False
        '
        'TxtYear
        '
        Me.TxtYear.Location = New System.Drawing.Point(180, 36)
        Me.TxtYear.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TxtYear.Name = "TxtYear"
        Me.TxtYear.Size = New System.Drawing.Size(65, 22)
        Me.TxtYear.TabIndex = 2
        Me.TxtYear.TabStop = False
        '
        'lblSlash1
        '
        Me.lblSlash1.AutoSize = True
        Me.lblSlash1.Location = New System.Drawing.Point(91, 39)
        Me.lblSlash1.Name = "lblSlash1"
        Me.lblSlash1.Size = New System.Drawing.Size(12, 17)
        Me.lblSlash1.TabIndex = 6
        Me.lblSlash1.Text = "/"
        '
        'lblSlash2
        '
        Me.lblSlash2.AutoSize = True
        Me.lblSlash2.Location = New System.Drawing.Point(159, 39)
        Me.lblSlash2.Name = "lblSlash2"
        Me.lblSlash2.Size = New System.Drawing.Size(12, 17)
        Me.lblSlash2.TabIndex = 7
        Me.lblSlash2.Text = "/"
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.Location = New System.Drawing.Point(358, 122)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(51, 17)
        Me.lblDate.TabIndex = 8
        Me.lblDate.Text = "Label4"
        Me.lblDate.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtDay)
        Me.GroupBox1.Controls.Add(Me.TxtYear)
        Me.GroupBox1.Controls.Add(Me.lblSlash1)
        Me.GroupBox1.Controls.Add(Me.TxtMonth)
        Me.GroupBox1.Controls.Add(Me.lblSlash2)
        Me.GroupBox1.Location = New System.Drawing.Point(37, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(291, 82)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Day/Month/Year"
        '
        'DT1
        '
        Me.DT1.Location = New System.Drawing.Point(59, 117)
        Me.DT1.Name = "DT1"
        Me.DT1.Size = New System.Drawing.Size(259, 22)
        Me.DT1.TabIndex = 10
        Me.DT1.TabStop = False
        '
        'cmdHelp
        '
        Me.cmdHelp.Location = New System.Drawing.Point(345, 87)
        Me.cmdHelp.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(75, 31)
        Me.cmdHelp.TabIndex = 1
        Me.cmdHelp.TabStop = False
        Me.cmdHelp.Text = "Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'frmGetDate
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(432, 163)
        Me.Controls.Add(Me.DT1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblDate)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.MaximizeBox = False
        Me.Name = "frmGetDate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmGetDate"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents txtDay As System.Windows.Forms.TextBox
    Friend WithEvents TxtMonth As System.Windows.Forms.TextBox
    Friend WithEvents TxtYear As System.Windows.Forms.TextBox
    Friend WithEvents lblSlash1 As System.Windows.Forms.Label
    Friend WithEvents lblSlash2 As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents DT1 As DateTimePicker
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents cmdHelp As Button
End Class
End Namespace
