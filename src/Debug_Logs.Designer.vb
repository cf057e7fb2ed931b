Namespace _selrimex_Wideband_O2
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Debug_Logs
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
        Me.DebugTextArea = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'DebugTextArea
        '
        Me.DebugTextArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DebugTextArea.Location = New System.Drawing.Point(0, 0)
        Me.DebugTextArea.Multiline = True
        Me.DebugTextArea.Name = "DebugTextArea"
        Me.DebugTextArea.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DebugTextArea.Size = New System.Drawing.Size(544, 551)
        Me.DebugTextArea.TabIndex = 0
        '
        'Debug_Logs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(544, 551)
        Me.Controls.Add(Me.DebugTextArea)
        Me.Name = "Debug_Logs"
        Me.Text = "Debug_Logs"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DebugTextArea As System.Windows.Forms.TextBox
End Class
End Namespace
