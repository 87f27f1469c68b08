<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form8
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
        Me.lv1 = New System.Windows.Forms.ListView()
        Me.SuspendLayout()
        '
        'lv1
        '
        Me.lv1.HideSelection = False
        Me.lv1.Location = New System.Drawing.Point(12, 12)
        Me.lv1.Name = "lv1"
        Me.lv1.Size = New System.Drawing.Size(1224, 388)
        Me.lv1.TabIndex = 0
        Me.lv1.UseCompatibleStateImageBehavior = False
        '
        'Form8
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1248, 455)
        Me.Controls.Add(Me.lv1)
        Me.Name = "Form8"
        Me.Text = "Vehicles"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lv1 As ListView
End Class
