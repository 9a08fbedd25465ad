<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sydetor_Ticket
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Sydetor_Ticket))
        Me.panConfiguracao = New System.Windows.Forms.Panel()
        Me.grpDestino = New System.Windows.Forms.GroupBox()
        Me.opcImpressora = New System.Windows.Forms.RadioButton()
        Me.opcTela = New System.Windows.Forms.RadioButton()
        Me.grpLargura = New System.Windows.Forms.GroupBox()
        Me.opcLargura80 = New System.Windows.Forms.RadioButton()
        Me.opcLargura58 = New System.Windows.Forms.RadioButton()
        Me.btnIniciarImpressao = New System.Windows.Forms.Button()
        Me.btnTestaImpr = New System.Windows.Forms.Button()
        Me.panImpressoras = New System.Windows.Forms.Panel()
        Me.cboImpressoras = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.panImpressao = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblDestino = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblLargura = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblImpressora = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lstPendentes = New System.Windows.Forms.ListBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnPararImpressao = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BuscaImpressao = New System.Windows.Forms.Timer(Me.components)
        Me.panConfiguracao.SuspendLayout()
        Me.grpDestino.SuspendLayout()
        Me.grpLargura.SuspendLayout()
        Me.panImpressoras.SuspendLayout()
        Me.panImpressao.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'panConfiguracao
        '
        Me.panConfiguracao.BackColor = System.Drawing.Color.Transparent
        Me.panConfiguracao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panConfiguracao.Controls.Add(Me.grpDestino)
        Me.panConfiguracao.Controls.Add(Me.grpLargura)
        Me.panConfiguracao.Controls.Add(Me.btnIniciarImpressao)
        Me.panConfiguracao.Controls.Add(Me.btnTestaImpr)
        Me.panConfiguracao.Controls.Add(Me.panImpressoras)
        Me.panConfiguracao.Controls.Add(Me.Label1)
        Me.panConfiguracao.Location = New System.Drawing.Point(5, 4)
        Me.panConfiguracao.Name = "panConfiguracao"
        Me.panConfiguracao.Size = New System.Drawing.Size(335, 240)
        Me.panConfiguracao.TabIndex = 0
        '
        'grpDestino
        '
        Me.grpDestino.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.grpDestino.Controls.Add(Me.opcImpressora)
        Me.grpDestino.Controls.Add(Me.opcTela)
        Me.grpDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpDestino.Location = New System.Drawing.Point(138, 93)
        Me.grpDestino.Name = "grpDestino"
        Me.grpDestino.Size = New System.Drawing.Size(187, 46)
        Me.grpDestino.TabIndex = 6
        Me.grpDestino.TabStop = False
        Me.grpDestino.Text = "Destino da impressão"
        '
        'opcImpressora
        '
        Me.opcImpressora.AutoSize = True
        Me.opcImpressora.Checked = True
        Me.opcImpressora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opcImpressora.Location = New System.Drawing.Point(76, 19)
        Me.opcImpressora.Name = "opcImpressora"
        Me.opcImpressora.Size = New System.Drawing.Size(86, 17)
        Me.opcImpressora.TabIndex = 3
        Me.opcImpressora.TabStop = True
        Me.opcImpressora.Text = "Impressora"
        Me.opcImpressora.UseVisualStyleBackColor = True
        '
        'opcTela
        '
        Me.opcTela.AutoSize = True
        Me.opcTela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opcTela.Location = New System.Drawing.Point(20, 19)
        Me.opcTela.Name = "opcTela"
        Me.opcTela.Size = New System.Drawing.Size(50, 17)
        Me.opcTela.TabIndex = 2
        Me.opcTela.Text = "Tela"
        Me.opcTela.UseVisualStyleBackColor = True
        '
        'grpLargura
        '
        Me.grpLargura.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.grpLargura.Controls.Add(Me.opcLargura80)
        Me.grpLargura.Controls.Add(Me.opcLargura58)
        Me.grpLargura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpLargura.Location = New System.Drawing.Point(6, 93)
        Me.grpLargura.Name = "grpLargura"
        Me.grpLargura.Size = New System.Drawing.Size(126, 46)
        Me.grpLargura.TabIndex = 5
        Me.grpLargura.TabStop = False
        Me.grpLargura.Text = "Largura do papel"
        '
        'opcLargura80
        '
        Me.opcLargura80.AutoSize = True
        Me.opcLargura80.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opcLargura80.Location = New System.Drawing.Point(76, 19)
        Me.opcLargura80.Name = "opcLargura80"
        Me.opcLargura80.Size = New System.Drawing.Size(39, 17)
        Me.opcLargura80.TabIndex = 3
        Me.opcLargura80.Text = "80"
        Me.opcLargura80.UseVisualStyleBackColor = True
        '
        'opcLargura58
        '
        Me.opcLargura58.AutoSize = True
        Me.opcLargura58.Checked = True
        Me.opcLargura58.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opcLargura58.Location = New System.Drawing.Point(20, 19)
        Me.opcLargura58.Name = "opcLargura58"
        Me.opcLargura58.Size = New System.Drawing.Size(39, 17)
        Me.opcLargura58.TabIndex = 2
        Me.opcLargura58.TabStop = True
        Me.opcLargura58.Text = "58"
        Me.opcLargura58.UseVisualStyleBackColor = True
        '
        'btnIniciarImpressao
        '
        Me.btnIniciarImpressao.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnIniciarImpressao.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnIniciarImpressao.Image = CType(resources.GetObject("btnIniciarImpressao.Image"), System.Drawing.Image)
        Me.btnIniciarImpressao.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnIniciarImpressao.Location = New System.Drawing.Point(167, 154)
        Me.btnIniciarImpressao.Name = "btnIniciarImpressao"
        Me.btnIniciarImpressao.Size = New System.Drawing.Size(157, 49)
        Me.btnIniciarImpressao.TabIndex = 3
        Me.btnIniciarImpressao.Text = "Iniciar impressão"
        Me.btnIniciarImpressao.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnIniciarImpressao.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnIniciarImpressao.UseVisualStyleBackColor = True
        '
        'btnTestaImpr
        '
        Me.btnTestaImpr.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnTestaImpr.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnTestaImpr.Image = My.Resources.Resources.ImpressoraTermica
        Me.btnTestaImpr.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTestaImpr.Location = New System.Drawing.Point(4, 154)
        Me.btnTestaImpr.Name = "btnTestaImpr"
        Me.btnTestaImpr.Size = New System.Drawing.Size(157, 49)
        Me.btnTestaImpr.TabIndex = 2
        Me.btnTestaImpr.Text = "Testar impressora"
        Me.btnTestaImpr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnTestaImpr.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnTestaImpr.UseVisualStyleBackColor = True
        '
        'panImpressoras
        '
        Me.panImpressoras.Controls.Add(Me.cboImpressoras)
        Me.panImpressoras.Controls.Add(Me.Label2)
        Me.panImpressoras.Location = New System.Drawing.Point(46, 29)
        Me.panImpressoras.Name = "panImpressoras"
        Me.panImpressoras.Size = New System.Drawing.Size(243, 49)
        Me.panImpressoras.TabIndex = 1
        '
        'cboImpressoras
        '
        Me.cboImpressoras.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cboImpressoras.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboImpressoras.FormattingEnabled = True
        Me.cboImpressoras.Location = New System.Drawing.Point(0, 25)
        Me.cboImpressoras.Name = "cboImpressoras"
        Me.cboImpressoras.Size = New System.Drawing.Size(243, 21)
        Me.cboImpressoras.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Gainsboro
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(243, 25)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Selecione a impressora"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Black
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(333, 25)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "CONFIGURAÇÃO"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'panImpressao
        '
        Me.panImpressao.BackColor = System.Drawing.Color.Transparent
        Me.panImpressao.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panImpressao.Controls.Add(Me.Panel2)
        Me.panImpressao.Controls.Add(Me.Panel1)
        Me.panImpressao.Controls.Add(Me.btnPararImpressao)
        Me.panImpressao.Controls.Add(Me.Label3)
        Me.panImpressao.Location = New System.Drawing.Point(83, 10)
        Me.panImpressao.Name = "panImpressao"
        Me.panImpressao.Size = New System.Drawing.Size(314, 220)
        Me.panImpressao.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.lblDestino)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.lblLargura)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.lblImpressora)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(111, 25)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(199, 112)
        Me.Panel2.TabIndex = 6
        '
        'lblDestino
        '
        Me.lblDestino.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblDestino.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDestino.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblDestino.ForeColor = System.Drawing.Color.Red
        Me.lblDestino.Location = New System.Drawing.Point(0, 82)
        Me.lblDestino.Name = "lblDestino"
        Me.lblDestino.Size = New System.Drawing.Size(195, 20)
        Me.lblDestino.TabIndex = 8
        Me.lblDestino.Text = "Impressora"
        Me.lblDestino.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Gainsboro
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(0, 68)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(195, 14)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "Destino da impressão"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLargura
        '
        Me.lblLargura.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLargura.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblLargura.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblLargura.ForeColor = System.Drawing.Color.Red
        Me.lblLargura.Location = New System.Drawing.Point(0, 48)
        Me.lblLargura.Name = "lblLargura"
        Me.lblLargura.Size = New System.Drawing.Size(195, 20)
        Me.lblLargura.TabIndex = 6
        Me.lblLargura.Text = "58"
        Me.lblLargura.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Gainsboro
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(0, 34)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(195, 14)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Largura do papel"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblImpressora
        '
        Me.lblImpressora.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblImpressora.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblImpressora.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblImpressora.ForeColor = System.Drawing.Color.Red
        Me.lblImpressora.Location = New System.Drawing.Point(0, 14)
        Me.lblImpressora.Name = "lblImpressora"
        Me.lblImpressora.Size = New System.Drawing.Size(195, 20)
        Me.lblImpressora.TabIndex = 4
        Me.lblImpressora.Text = "###"
        Me.lblImpressora.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Gainsboro
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(195, 14)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Impressora"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.lstPendentes)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 25)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(111, 191)
        Me.Panel1.TabIndex = 5
        '
        'lstPendentes
        '
        Me.lstPendentes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstPendentes.FormattingEnabled = True
        Me.lstPendentes.Location = New System.Drawing.Point(0, 14)
        Me.lstPendentes.Name = "lstPendentes"
        Me.lstPendentes.Size = New System.Drawing.Size(107, 173)
        Me.lstPendentes.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Gainsboro
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(107, 14)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Tickets pendentes"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnPararImpressao
        '
        Me.btnPararImpressao.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPararImpressao.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnPararImpressao.Image = My.Resources.Resources.ImpressoraTermica
        Me.btnPararImpressao.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPararImpressao.Location = New System.Drawing.Point(137, 158)
        Me.btnPararImpressao.Name = "btnPararImpressao"
        Me.btnPararImpressao.Size = New System.Drawing.Size(157, 49)
        Me.btnPararImpressao.TabIndex = 3
        Me.btnPararImpressao.Text = "Parar impressão"
        Me.btnPararImpressao.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPararImpressao.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnPararImpressao.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Black
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(310, 25)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "IMPRESSÃO"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BuscaImpressao
        '
        Me.BuscaImpressao.Interval = 5000
        '
        'Sydetor_Ticket
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(330, 247)
        Me.Controls.Add(Me.panConfiguracao)
        Me.Controls.Add(Me.panImpressao)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Sydetor_Ticket"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Impressão do Ticket"
        Me.panConfiguracao.ResumeLayout(False)
        Me.grpDestino.ResumeLayout(False)
        Me.grpDestino.PerformLayout()
        Me.grpLargura.ResumeLayout(False)
        Me.grpLargura.PerformLayout()
        Me.panImpressoras.ResumeLayout(False)
        Me.panImpressao.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panConfiguracao As System.Windows.Forms.Panel
    Friend WithEvents btnIniciarImpressao As System.Windows.Forms.Button
    Friend WithEvents btnTestaImpr As System.Windows.Forms.Button
    Friend WithEvents panImpressoras As System.Windows.Forms.Panel
    Friend WithEvents cboImpressoras As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents panImpressao As System.Windows.Forms.Panel
    Friend WithEvents BuscaImpressao As System.Windows.Forms.Timer
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnPararImpressao As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lstPendentes As System.Windows.Forms.ListBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblImpressora As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents opcLargura80 As System.Windows.Forms.RadioButton
    Friend WithEvents opcLargura58 As System.Windows.Forms.RadioButton
    Friend WithEvents grpLargura As System.Windows.Forms.GroupBox
    Friend WithEvents grpDestino As System.Windows.Forms.GroupBox
    Friend WithEvents opcImpressora As System.Windows.Forms.RadioButton
    Friend WithEvents opcTela As System.Windows.Forms.RadioButton
    Friend WithEvents lblDestino As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblLargura As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
