<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ShowReport
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cryRelat = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.SuspendLayout()
        '
        'cryRelat
        '
        Me.cryRelat.ActiveViewIndex = -1
        Me.cryRelat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cryRelat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cryRelat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cryRelat.Location = New System.Drawing.Point(0, 0)
        Me.cryRelat.Name = "cryRelat"
        Me.cryRelat.Size = New System.Drawing.Size(800, 450)
        Me.cryRelat.TabIndex = 0
        '
        'ShowReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.cryRelat)
        Me.Name = "ShowReport"
        Me.Text = "Visualização da impressão"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cryRelat As CrystalDecisions.Windows.Forms.CrystalReportViewer
End Class
