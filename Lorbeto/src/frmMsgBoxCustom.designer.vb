Namespace Lorbeto
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMsgBoxCustom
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
        Me.cmdPosButton = New System.Windows.Forms.Button()
        Me.cmdNegButton = New System.Windows.Forms.Button()
        Me.LblPrompt = New System.Windows.Forms.Label()
        Me.lblErrorMessage = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdPosButton
        '
        Me.cmdPosButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdPosButton.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.cmdPosButton.Location = New System.Drawing.Point(217, 174)
        Me.cmdPosButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdPosButton.Name = "cmdPosButton"
        Me.cmdPosButton.Size = New System.Drawing.Size(139, 37)
        Me.cmdPosButton.TabIndex = 1
        Me.cmdPosButton.Text = "Save elsewhere"
        '
        'cmdNegButton
        '
        Me.cmdNegButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdNegButton.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.cmdNegButton.Location = New System.Drawing.Point(24, 174)
        Me.cmdNegButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdNegButton.Name = "cmdNegButton"
        Me.cmdNegButton.Size = New System.Drawing.Size(140, 37)
        Me.cmdNegButton.TabIndex = 0
        Me.cmdNegButton.Text = "Retry"
        '
        'LblPrompt
        '
        Me.LblPrompt.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LblPrompt.Location = New System.Drawing.Point(10, 115)
        Me.LblPrompt.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblPrompt.Name = "LblPrompt"
        Me.LblPrompt.Size = New System.Drawing.Size(359, 26)
        Me.LblPrompt.TabIndex = 1
        Me.LblPrompt.Text = "What do you want to do?"
        Me.LblPrompt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblErrorMessage
        '
        Me.lblErrorMessage.Location = New System.Drawing.Point(10, 9)
        Me.lblErrorMessage.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblErrorMessage.Name = "lblErrorMessage"
        Me.lblErrorMessage.Size = New System.Drawing.Size(359, 85)
        Me.lblErrorMessage.TabIndex = 2
        Me.lblErrorMessage.Text = "-"
        Me.lblErrorMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmMsgBoxCustom
        '
        Me.AcceptButton = Me.cmdNegButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdPosButton
        Me.ClientSize = New System.Drawing.Size(380, 224)
        Me.Controls.Add(Me.cmdPosButton)
        Me.Controls.Add(Me.lblErrorMessage)
        Me.Controls.Add(Me.cmdNegButton)
        Me.Controls.Add(Me.LblPrompt)
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMsgBoxCustom"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "There was an error saving your project ..."
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdNegButton As System.Windows.Forms.Button
    Friend WithEvents cmdPosButton As System.Windows.Forms.Button
    Friend WithEvents LblPrompt As System.Windows.Forms.Label
    Public WithEvents lblErrorMessage As System.Windows.Forms.Label
End Class
End Namespace
