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
        Me.adminTestButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'adminTestButton
        '
        Me.adminTestButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.adminTestButton.Location = New System.Drawing.Point(12, 45)
        Me.adminTestButton.Name = "adminTestButton"
        Me.adminTestButton.Size = New System.Drawing.Size(188, 23)
        Me.adminTestButton.TabIndex = 0
        Me.adminTestButton.Text = "Admin Test"
        Me.adminTestButton.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(212, 80)
        Me.Controls.Add(Me.adminTestButton)
        Me.Name = "Form1"
        Me.Text = "UAC"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents adminTestButton As System.Windows.Forms.Button
End Class
