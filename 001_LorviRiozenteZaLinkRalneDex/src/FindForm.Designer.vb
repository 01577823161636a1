<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FindForm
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
        Me.tbSearchString = New System.Windows.Forms.TextBox()
        Me.cbMatchCase = New System.Windows.Forms.CheckBox()
        Me.btnFindNext = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'tbSearchString
        '
        Me.tbSearchString.Location = New System.Drawing.Point(12, 12)
        Me.tbSearchString.Name = "tbSearchString"
        Me.tbSearchString.Size = New System.Drawing.Size(260, 20)
        Me.tbSearchString.TabIndex = 0
        '
        'cbMatchCase
        '
        Me.cbMatchCase.AutoSize = True
        Me.cbMatchCase.Location = New System.Drawing.Point(12, 42)
        Me.cbMatchCase.Name = "cbMatchCase"
        Me.cbMatchCase.Size = New System.Drawing.Size(82, 17)
        Me.cbMatchCase.TabIndex = 1
        Me.cbMatchCase.Text = "Match case"
        '
        'btnFindNext
        '
        Me.btnFindNext.Location = New System.Drawing.Point(197, 38)
        Me.btnFindNext.Name = "btnFindNext"
        Me.btnFindNext.Size = New System.Drawing.Size(75, 23)
        Me.btnFindNext.TabIndex = 2
        Me.btnFindNext.Text = "Find Next"
        '
        'FindForm
        '
        Me.AcceptButton = Me.btnFindNext
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 73)
        Me.Controls.Add(Me.tbSearchString)
        Me.Controls.Add(Me.cbMatchCase)
        Me.Controls.Add(Me.btnFindNext)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FindForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Find"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tbSearchString As System.Windows.Forms.TextBox
    Friend WithEvents cbMatchCase As System.Windows.Forms.CheckBox
    Friend WithEvents btnFindNext As System.Windows.Forms.Button

End Class
