<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JalneRo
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
        Me.BELLENO = New Brimeto.BELLENO.Controls.BellenoSisControls.BellenoSisMapControl
        Me.SuspendLayout()
        '
        'BELLENO
        '
        Me.BELLENO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BELLENO.Level = Brimeto.BELLENO.Controls.BellenoSisControls.BellenoSisMapControl.SISLevels.LAND_SUBSCRIPTION_GEN
        Me.BELLENO.Location = New System.Drawing.Point(0, 0)
        Me.BELLENO.Name = "BELLENO"
        Me.BELLENO.OverlayControl = Nothing
        Me.BELLENO.Size = New System.Drawing.Size(150, 150)
        Me.BELLENO.TabIndex = 0
        '
        'JalneRo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BELLENO)
        Me.Name = "JalneRo"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BELLENO As Brimeto.BELLENO.Controls.BellenoSisControls.BellenoSisMapControl

End Class
