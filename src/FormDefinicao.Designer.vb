<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDefinicao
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
        Me.btnSim = New System.Windows.Forms.Button()
        Me.btnNao = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtConfiguracao = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lblConfiguracao = New System.Windows.Forms.Label()
        Me.btnSair = New System.Windows.Forms.Button()
        Me.txtObservacao = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'btnSim
        '
        Me.btnSim.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSim.Location = New System.Drawing.Point(77, 383)
        Me.btnSim.Name = "btnSim"
        Me.btnSim.Size = New System.Drawing.Size(255, 61)
        Me.btnSim.TabIndex = 0
        Me.btnSim.Text = "Sim"
        Me.btnSim.UseVisualStyleBackColor = True
        '
        'btnNao
        '
        Me.btnNao.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNao.Location = New System.Drawing.Point(412, 383)
        Me.btnNao.Name = "btnNao"
        Me.btnNao.Size = New System.Drawing.Size(264, 61)
        Me.btnNao.TabIndex = 1
        Me.btnNao.Text = "Nao"
        Me.btnNao.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(221, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(313, 32)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Defina a configuração"
        '
        'txtConfiguracao
        '
        Me.txtConfiguracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtConfiguracao.Location = New System.Drawing.Point(77, 133)
        Me.txtConfiguracao.Name = "txtConfiguracao"
        Me.txtConfiguracao.Size = New System.Drawing.Size(599, 38)
        Me.txtConfiguracao.TabIndex = 3
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(412, 467)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(122, 67)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'lblConfiguracao
        '
        Me.lblConfiguracao.AutoSize = True
        Me.lblConfiguracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConfiguracao.Location = New System.Drawing.Point(71, 85)
        Me.lblConfiguracao.Name = "lblConfiguracao"
        Me.lblConfiguracao.Size = New System.Drawing.Size(197, 32)
        Me.lblConfiguracao.TabIndex = 5
        Me.lblConfiguracao.Text = "Configuração"
        '
        'btnSair
        '
        Me.btnSair.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSair.Location = New System.Drawing.Point(554, 467)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.Size = New System.Drawing.Size(122, 67)
        Me.btnSair.TabIndex = 6
        Me.btnSair.Text = "Sair"
        Me.btnSair.UseVisualStyleBackColor = True
        '
        'txtObservacao
        '
        Me.txtObservacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtObservacao.Location = New System.Drawing.Point(77, 189)
        Me.txtObservacao.Multiline = True
        Me.txtObservacao.Name = "txtObservacao"
        Me.txtObservacao.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtObservacao.Size = New System.Drawing.Size(599, 177)
        Me.txtObservacao.TabIndex = 7
        '
        'FormDefinicao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(772, 566)
        Me.Controls.Add(Me.txtObservacao)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.lblConfiguracao)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtConfiguracao)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnNao)
        Me.Controls.Add(Me.btnSim)
        Me.Name = "FormDefinicao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Definicao"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSim As Button
    Friend WithEvents btnNao As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents txtConfiguracao As TextBox
    Friend WithEvents btnOK As Button
    Friend WithEvents lblConfiguracao As Label
    Friend WithEvents btnSair As Button
    Friend WithEvents txtObservacao As TextBox
End Class
