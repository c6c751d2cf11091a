<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.btnSair = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtBancoDados = New System.Windows.Forms.TextBox()
        Me.txtPasta = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnAtualizar = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSenhaBanco = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtUsuarioBanco = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lstBanco_Dados = New System.Windows.Forms.ListView()
        Me.Codigo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.nome = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lstPasta = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnSalvar_Nome_tabelas = New System.Windows.Forms.Button()
        Me.txtScript = New System.Windows.Forms.TextBox()
        Me.btnTeste = New System.Windows.Forms.Button()
        Me.tabelas = New System.Windows.Forms.Timer(Me.components)
        Me.colunas = New System.Windows.Forms.Timer(Me.components)
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lbltabelas = New System.Windows.Forms.Label()
        Me.lblColunas = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnAtual_Confic = New System.Windows.Forms.Button()
        Me.btnSalvar_configuracao = New System.Windows.Forms.Button()
        Me.btnAtualizar_Tabelas = New System.Windows.Forms.Button()
        Me.btnVerificarTabelas = New System.Windows.Forms.Button()
        Me.txtServidor = New System.Windows.Forms.ComboBox()
        Me.txtNomeBancoDados = New System.Windows.Forms.ComboBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.Status = New System.Windows.Forms.Timer(Me.components)
        Me.btnExcluirTemporarias = New System.Windows.Forms.Button()
        Me.Centralizar = New System.Windows.Forms.GroupBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.btnBancoOnline = New System.Windows.Forms.Button()
        Me.lblDadosEmpresa = New System.Windows.Forms.Label()
        Me.btnAtualizarIBPT = New System.Windows.Forms.Button()
        Me.btnLimparVendas = New System.Windows.Forms.Button()
        Me.btnControleEmpresa = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblSiteImpostoIBPT = New System.Windows.Forms.Label()
        Me.btnBackup = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Centralizar.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSair
        '
        Me.btnSair.BackColor = System.Drawing.Color.GreenYellow
        Me.btnSair.Location = New System.Drawing.Point(1173, 595)
        Me.btnSair.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.Size = New System.Drawing.Size(100, 28)
        Me.btnSair.TabIndex = 0
        Me.btnSair.Text = "Sair"
        Me.btnSair.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 256)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(191, 17)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Banco de Dados SQL Server"
        '
        'txtBancoDados
        '
        Me.txtBancoDados.Location = New System.Drawing.Point(17, 519)
        Me.txtBancoDados.Margin = New System.Windows.Forms.Padding(4)
        Me.txtBancoDados.Multiline = True
        Me.txtBancoDados.Name = "txtBancoDados"
        Me.txtBancoDados.Size = New System.Drawing.Size(612, 54)
        Me.txtBancoDados.TabIndex = 2
        '
        'txtPasta
        '
        Me.txtPasta.Location = New System.Drawing.Point(657, 519)
        Me.txtPasta.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPasta.Multiline = True
        Me.txtPasta.Name = "txtPasta"
        Me.txtPasta.Size = New System.Drawing.Size(612, 54)
        Me.txtPasta.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(656, 256)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(140, 17)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Arquivo Comparação"
        '
        'btnAtualizar
        '
        Me.btnAtualizar.BackColor = System.Drawing.Color.Red
        Me.btnAtualizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAtualizar.Location = New System.Drawing.Point(660, 18)
        Me.btnAtualizar.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAtualizar.Name = "btnAtualizar"
        Me.btnAtualizar.Size = New System.Drawing.Size(611, 64)
        Me.btnAtualizar.TabIndex = 5
        Me.btnAtualizar.Text = "Atualizar"
        Me.btnAtualizar.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(18, 178)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(205, 20)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Senha do Banco de dados"
        '
        'txtSenhaBanco
        '
        Me.txtSenhaBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSenhaBanco.Location = New System.Drawing.Point(260, 170)
        Me.txtSenhaBanco.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSenhaBanco.Name = "txtSenhaBanco"
        Me.txtSenhaBanco.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSenhaBanco.Size = New System.Drawing.Size(203, 26)
        Me.txtSenhaBanco.TabIndex = 15
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(18, 142)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(220, 20)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Usuário do Banco de Dados"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(18, 103)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(206, 20)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Nome do Banco de Dados"
        '
        'txtUsuarioBanco
        '
        Me.txtUsuarioBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsuarioBanco.Location = New System.Drawing.Point(260, 133)
        Me.txtUsuarioBanco.Margin = New System.Windows.Forms.Padding(4)
        Me.txtUsuarioBanco.Name = "txtUsuarioBanco"
        Me.txtUsuarioBanco.Size = New System.Drawing.Size(203, 26)
        Me.txtUsuarioBanco.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(18, 62)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(140, 20)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Local do Servidor"
        '
        'lstBanco_Dados
        '
        Me.lstBanco_Dados.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Codigo, Me.nome})
        Me.lstBanco_Dados.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstBanco_Dados.FullRowSelect = True
        Me.lstBanco_Dados.GridLines = True
        Me.lstBanco_Dados.HideSelection = False
        Me.lstBanco_Dados.Location = New System.Drawing.Point(22, 275)
        Me.lstBanco_Dados.Margin = New System.Windows.Forms.Padding(4)
        Me.lstBanco_Dados.Name = "lstBanco_Dados"
        Me.lstBanco_Dados.Size = New System.Drawing.Size(607, 210)
        Me.lstBanco_Dados.TabIndex = 1165
        Me.lstBanco_Dados.UseCompatibleStateImageBehavior = False
        Me.lstBanco_Dados.View = System.Windows.Forms.View.Details
        '
        'Codigo
        '
        Me.Codigo.Text = "Codigo"
        Me.Codigo.Width = 80
        '
        'nome
        '
        Me.nome.Text = "nome"
        Me.nome.Width = 350
        '
        'lstPasta
        '
        Me.lstPasta.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lstPasta.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPasta.FullRowSelect = True
        Me.lstPasta.GridLines = True
        Me.lstPasta.HideSelection = False
        Me.lstPasta.Location = New System.Drawing.Point(657, 275)
        Me.lstPasta.Margin = New System.Windows.Forms.Padding(4)
        Me.lstPasta.Name = "lstPasta"
        Me.lstPasta.Size = New System.Drawing.Size(607, 210)
        Me.lstPasta.TabIndex = 1166
        Me.lstPasta.UseCompatibleStateImageBehavior = False
        Me.lstPasta.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Codigo"
        Me.ColumnHeader1.Width = 80
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "nome"
        Me.ColumnHeader2.Width = 350
        '
        'btnSalvar_Nome_tabelas
        '
        Me.btnSalvar_Nome_tabelas.BackColor = System.Drawing.Color.GreenYellow
        Me.btnSalvar_Nome_tabelas.Location = New System.Drawing.Point(17, 488)
        Me.btnSalvar_Nome_tabelas.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSalvar_Nome_tabelas.Name = "btnSalvar_Nome_tabelas"
        Me.btnSalvar_Nome_tabelas.Size = New System.Drawing.Size(189, 28)
        Me.btnSalvar_Nome_tabelas.TabIndex = 1167
        Me.btnSalvar_Nome_tabelas.Text = "Salvar Estrutura tabela"
        Me.btnSalvar_Nome_tabelas.UseVisualStyleBackColor = False
        '
        'txtScript
        '
        Me.txtScript.Location = New System.Drawing.Point(660, 142)
        Me.txtScript.Margin = New System.Windows.Forms.Padding(4)
        Me.txtScript.Multiline = True
        Me.txtScript.Name = "txtScript"
        Me.txtScript.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtScript.Size = New System.Drawing.Size(612, 109)
        Me.txtScript.TabIndex = 1168
        '
        'btnTeste
        '
        Me.btnTeste.BackColor = System.Drawing.Color.GreenYellow
        Me.btnTeste.Location = New System.Drawing.Point(453, 579)
        Me.btnTeste.Margin = New System.Windows.Forms.Padding(4)
        Me.btnTeste.Name = "btnTeste"
        Me.btnTeste.Size = New System.Drawing.Size(176, 28)
        Me.btnTeste.TabIndex = 1169
        Me.btnTeste.Text = "Atualizar Colunas"
        Me.btnTeste.UseVisualStyleBackColor = False
        '
        'tabelas
        '
        Me.tabelas.Enabled = True
        '
        'colunas
        '
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(317, 252)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(159, 20)
        Me.Label7.TabIndex = 1170
        Me.Label7.Text = "Tempo de execução"
        '
        'lbltabelas
        '
        Me.lbltabelas.AutoSize = True
        Me.lbltabelas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltabelas.Location = New System.Drawing.Point(526, 252)
        Me.lbltabelas.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbltabelas.Name = "lbltabelas"
        Me.lbltabelas.Size = New System.Drawing.Size(18, 20)
        Me.lbltabelas.TabIndex = 1171
        Me.lbltabelas.Text = "0"
        '
        'lblColunas
        '
        Me.lblColunas.AutoSize = True
        Me.lblColunas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColunas.Location = New System.Drawing.Point(870, 626)
        Me.lblColunas.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblColunas.Name = "lblColunas"
        Me.lblColunas.Size = New System.Drawing.Size(18, 20)
        Me.lblColunas.TabIndex = 1173
        Me.lblColunas.Text = "0"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(660, 626)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(159, 20)
        Me.Label9.TabIndex = 1172
        Me.Label9.Text = "Tempo de execução"
        '
        'btnAtual_Confic
        '
        Me.btnAtual_Confic.BackColor = System.Drawing.Color.GreenYellow
        Me.btnAtual_Confic.Location = New System.Drawing.Point(230, 579)
        Me.btnAtual_Confic.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAtual_Confic.Name = "btnAtual_Confic"
        Me.btnAtual_Confic.Size = New System.Drawing.Size(201, 28)
        Me.btnAtual_Confic.TabIndex = 1174
        Me.btnAtual_Confic.Text = "atualizar configurações"
        Me.btnAtual_Confic.UseVisualStyleBackColor = False
        '
        'btnSalvar_configuracao
        '
        Me.btnSalvar_configuracao.BackColor = System.Drawing.Color.GreenYellow
        Me.btnSalvar_configuracao.Location = New System.Drawing.Point(230, 488)
        Me.btnSalvar_configuracao.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSalvar_configuracao.Name = "btnSalvar_configuracao"
        Me.btnSalvar_configuracao.Size = New System.Drawing.Size(201, 28)
        Me.btnSalvar_configuracao.TabIndex = 1175
        Me.btnSalvar_configuracao.Text = "Salvar configuracao"
        Me.btnSalvar_configuracao.UseVisualStyleBackColor = False
        '
        'btnAtualizar_Tabelas
        '
        Me.btnAtualizar_Tabelas.BackColor = System.Drawing.Color.GreenYellow
        Me.btnAtualizar_Tabelas.Location = New System.Drawing.Point(17, 579)
        Me.btnAtualizar_Tabelas.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAtualizar_Tabelas.Name = "btnAtualizar_Tabelas"
        Me.btnAtualizar_Tabelas.Size = New System.Drawing.Size(189, 28)
        Me.btnAtualizar_Tabelas.TabIndex = 1176
        Me.btnAtualizar_Tabelas.Text = "Atualizar Tabelas"
        Me.btnAtualizar_Tabelas.UseVisualStyleBackColor = False
        '
        'btnVerificarTabelas
        '
        Me.btnVerificarTabelas.BackColor = System.Drawing.Color.GreenYellow
        Me.btnVerificarTabelas.Location = New System.Drawing.Point(453, 488)
        Me.btnVerificarTabelas.Margin = New System.Windows.Forms.Padding(4)
        Me.btnVerificarTabelas.Name = "btnVerificarTabelas"
        Me.btnVerificarTabelas.Size = New System.Drawing.Size(175, 28)
        Me.btnVerificarTabelas.TabIndex = 1177
        Me.btnVerificarTabelas.Text = "verificar tabelas"
        Me.btnVerificarTabelas.UseVisualStyleBackColor = False
        '
        'txtServidor
        '
        Me.txtServidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServidor.FormattingEnabled = True
        Me.txtServidor.Location = New System.Drawing.Point(260, 59)
        Me.txtServidor.Margin = New System.Windows.Forms.Padding(4)
        Me.txtServidor.Name = "txtServidor"
        Me.txtServidor.Size = New System.Drawing.Size(203, 28)
        Me.txtServidor.TabIndex = 1178
        '
        'txtNomeBancoDados
        '
        Me.txtNomeBancoDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNomeBancoDados.FormattingEnabled = True
        Me.txtNomeBancoDados.Location = New System.Drawing.Point(260, 95)
        Me.txtNomeBancoDados.Margin = New System.Windows.Forms.Padding(4)
        Me.txtNomeBancoDados.Name = "txtNomeBancoDados"
        Me.txtNomeBancoDados.Size = New System.Drawing.Size(203, 28)
        Me.txtNomeBancoDados.TabIndex = 1179
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.Color.Blue
        Me.lblStatus.Location = New System.Drawing.Point(16, 18)
        Me.lblStatus.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(290, 32)
        Me.lblStatus.TabIndex = 1180
        Me.lblStatus.Text = "Comando Concluido"
        Me.lblStatus.Visible = False
        '
        'Status
        '
        Me.Status.Enabled = True
        Me.Status.Interval = 1000
        '
        'btnExcluirTemporarias
        '
        Me.btnExcluirTemporarias.BackColor = System.Drawing.Color.GreenYellow
        Me.btnExcluirTemporarias.Location = New System.Drawing.Point(955, 595)
        Me.btnExcluirTemporarias.Margin = New System.Windows.Forms.Padding(4)
        Me.btnExcluirTemporarias.Name = "btnExcluirTemporarias"
        Me.btnExcluirTemporarias.Size = New System.Drawing.Size(200, 28)
        Me.btnExcluirTemporarias.TabIndex = 1181
        Me.btnExcluirTemporarias.Text = "Excluirtabelas temporarias"
        Me.btnExcluirTemporarias.UseVisualStyleBackColor = False
        '
        'Centralizar
        '
        Me.Centralizar.AccessibleDescription = "GroupBox1"
        Me.Centralizar.Controls.Add(Me.Button3)
        Me.Centralizar.Controls.Add(Me.btnBancoOnline)
        Me.Centralizar.Controls.Add(Me.lblDadosEmpresa)
        Me.Centralizar.Controls.Add(Me.btnAtualizarIBPT)
        Me.Centralizar.Controls.Add(Me.btnLimparVendas)
        Me.Centralizar.Controls.Add(Me.btnControleEmpresa)
        Me.Centralizar.Controls.Add(Me.Button2)
        Me.Centralizar.Controls.Add(Me.Button1)
        Me.Centralizar.Controls.Add(Me.Label10)
        Me.Centralizar.Controls.Add(Me.lblSiteImpostoIBPT)
        Me.Centralizar.Controls.Add(Me.btnBackup)
        Me.Centralizar.Controls.Add(Me.PictureBox1)
        Me.Centralizar.Controls.Add(Me.TextBox1)
        Me.Centralizar.Controls.Add(Me.lblStatus)
        Me.Centralizar.Controls.Add(Me.btnExcluirTemporarias)
        Me.Centralizar.Controls.Add(Me.btnSair)
        Me.Centralizar.Controls.Add(Me.Label1)
        Me.Centralizar.Controls.Add(Me.txtNomeBancoDados)
        Me.Centralizar.Controls.Add(Me.txtBancoDados)
        Me.Centralizar.Controls.Add(Me.txtServidor)
        Me.Centralizar.Controls.Add(Me.Label2)
        Me.Centralizar.Controls.Add(Me.btnVerificarTabelas)
        Me.Centralizar.Controls.Add(Me.txtPasta)
        Me.Centralizar.Controls.Add(Me.btnAtualizar_Tabelas)
        Me.Centralizar.Controls.Add(Me.btnAtualizar)
        Me.Centralizar.Controls.Add(Me.btnSalvar_configuracao)
        Me.Centralizar.Controls.Add(Me.Label6)
        Me.Centralizar.Controls.Add(Me.btnAtual_Confic)
        Me.Centralizar.Controls.Add(Me.txtUsuarioBanco)
        Me.Centralizar.Controls.Add(Me.lblColunas)
        Me.Centralizar.Controls.Add(Me.Label5)
        Me.Centralizar.Controls.Add(Me.Label9)
        Me.Centralizar.Controls.Add(Me.Label3)
        Me.Centralizar.Controls.Add(Me.lbltabelas)
        Me.Centralizar.Controls.Add(Me.txtSenhaBanco)
        Me.Centralizar.Controls.Add(Me.Label7)
        Me.Centralizar.Controls.Add(Me.Label4)
        Me.Centralizar.Controls.Add(Me.btnTeste)
        Me.Centralizar.Controls.Add(Me.lstBanco_Dados)
        Me.Centralizar.Controls.Add(Me.txtScript)
        Me.Centralizar.Controls.Add(Me.lstPasta)
        Me.Centralizar.Controls.Add(Me.btnSalvar_Nome_tabelas)
        Me.Centralizar.Location = New System.Drawing.Point(33, 21)
        Me.Centralizar.Name = "Centralizar"
        Me.Centralizar.Size = New System.Drawing.Size(1309, 655)
        Me.Centralizar.TabIndex = 1182
        Me.Centralizar.TabStop = False
        Me.Centralizar.Visible = False
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(480, 133)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(149, 65)
        Me.Button3.TabIndex = 1257
        Me.Button3.Text = "Tabelas " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "p/ ano"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'btnBancoOnline
        '
        Me.btnBancoOnline.BackColor = System.Drawing.Color.GreenYellow
        Me.btnBancoOnline.Location = New System.Drawing.Point(955, 626)
        Me.btnBancoOnline.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBancoOnline.Name = "btnBancoOnline"
        Me.btnBancoOnline.Size = New System.Drawing.Size(200, 28)
        Me.btnBancoOnline.TabIndex = 1258
        Me.btnBancoOnline.Text = "Banco Online"
        Me.btnBancoOnline.UseVisualStyleBackColor = False
        '
        'lblDadosEmpresa
        '
        Me.lblDadosEmpresa.AutoSize = True
        Me.lblDadosEmpresa.Location = New System.Drawing.Point(661, 86)
        Me.lblDadosEmpresa.Name = "lblDadosEmpresa"
        Me.lblDadosEmpresa.Size = New System.Drawing.Size(109, 17)
        Me.lblDadosEmpresa.TabIndex = 1256
        Me.lblDadosEmpresa.Text = "Dados Empresa"
        '
        'btnAtualizarIBPT
        '
        Me.btnAtualizarIBPT.BackColor = System.Drawing.Color.GreenYellow
        Me.btnAtualizarIBPT.Location = New System.Drawing.Point(657, 595)
        Me.btnAtualizarIBPT.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAtualizarIBPT.Name = "btnAtualizarIBPT"
        Me.btnAtualizarIBPT.Size = New System.Drawing.Size(238, 28)
        Me.btnAtualizarIBPT.TabIndex = 1255
        Me.btnAtualizarIBPT.Text = "Atualizar Tabela IBPT e IBGE"
        Me.btnAtualizarIBPT.UseVisualStyleBackColor = False
        '
        'btnLimparVendas
        '
        Me.btnLimparVendas.BackColor = System.Drawing.Color.Red
        Me.btnLimparVendas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLimparVendas.ForeColor = System.Drawing.Color.White
        Me.btnLimparVendas.Location = New System.Drawing.Point(230, 616)
        Me.btnLimparVendas.Name = "btnLimparVendas"
        Me.btnLimparVendas.Size = New System.Drawing.Size(399, 30)
        Me.btnLimparVendas.TabIndex = 1254
        Me.btnLimparVendas.Text = "Limpar Vendas realizadas"
        Me.btnLimparVendas.UseVisualStyleBackColor = False
        '
        'btnControleEmpresa
        '
        Me.btnControleEmpresa.BackColor = System.Drawing.Color.GreenYellow
        Me.btnControleEmpresa.Location = New System.Drawing.Point(17, 615)
        Me.btnControleEmpresa.Margin = New System.Windows.Forms.Padding(4)
        Me.btnControleEmpresa.Name = "btnControleEmpresa"
        Me.btnControleEmpresa.Size = New System.Drawing.Size(189, 28)
        Me.btnControleEmpresa.TabIndex = 1253
        Me.btnControleEmpresa.Text = "Controle Empresa"
        Me.btnControleEmpresa.UseVisualStyleBackColor = False
        Me.btnControleEmpresa.Visible = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.GreenYellow
        Me.Button2.Location = New System.Drawing.Point(480, 96)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(149, 28)
        Me.Button2.TabIndex = 1252
        Me.Button2.Text = "Criar pastas"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.GreenYellow
        Me.Button1.Location = New System.Drawing.Point(480, 59)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(149, 28)
        Me.Button1.TabIndex = 1251
        Me.Button1.Text = "Salvar pastas"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(660, 492)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(212, 20)
        Me.Label10.TabIndex = 1250
        Me.Label10.Text = "Fonte tabela imposto IBPT:"
        '
        'lblSiteImpostoIBPT
        '
        Me.lblSiteImpostoIBPT.AutoSize = True
        Me.lblSiteImpostoIBPT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSiteImpostoIBPT.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblSiteImpostoIBPT.Location = New System.Drawing.Point(926, 492)
        Me.lblSiteImpostoIBPT.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSiteImpostoIBPT.Name = "lblSiteImpostoIBPT"
        Me.lblSiteImpostoIBPT.Size = New System.Drawing.Size(270, 20)
        Me.lblSiteImpostoIBPT.TabIndex = 1249
        Me.lblSiteImpostoIBPT.Text = "https://deolhonoimposto.ibpt.org.br/"
        '
        'btnBackup
        '
        Me.btnBackup.BackColor = System.Drawing.Color.GreenYellow
        Me.btnBackup.Location = New System.Drawing.Point(479, 220)
        Me.btnBackup.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBackup.Name = "btnBackup"
        Me.btnBackup.Size = New System.Drawing.Size(149, 28)
        Me.btnBackup.TabIndex = 1248
        Me.btnBackup.Text = "Restaurar Backup"
        Me.btnBackup.UseVisualStyleBackColor = False
        Me.btnBackup.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.PastaProcura
        Me.PictureBox1.Location = New System.Drawing.Point(407, 217)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(61, 34)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 1247
        Me.PictureBox1.TabStop = False
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(20, 220)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(376, 26)
        Me.TextBox1.TabIndex = 1182
        Me.TextBox1.Text = "C:\Taltedex_"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Honeydew
        Me.ClientSize = New System.Drawing.Size(1380, 697)
        Me.Controls.Add(Me.Centralizar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Atualizador SQL Server"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Centralizar.ResumeLayout(False)
        Me.Centralizar.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSair As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtBancoDados As System.Windows.Forms.TextBox
    Friend WithEvents txtPasta As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnAtualizar As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSenhaBanco As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtUsuarioBanco As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lstBanco_Dados As System.Windows.Forms.ListView
    Friend WithEvents Codigo As System.Windows.Forms.ColumnHeader
    Friend WithEvents nome As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstPasta As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnSalvar_Nome_tabelas As System.Windows.Forms.Button
    Friend WithEvents txtScript As System.Windows.Forms.TextBox
    Friend WithEvents btnTeste As System.Windows.Forms.Button
    Friend WithEvents tabelas As System.Windows.Forms.Timer
    Friend WithEvents colunas As System.Windows.Forms.Timer
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lbltabelas As System.Windows.Forms.Label
    Friend WithEvents lblColunas As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnAtual_Confic As System.Windows.Forms.Button
    Friend WithEvents btnSalvar_configuracao As System.Windows.Forms.Button
    Friend WithEvents btnAtualizar_Tabelas As System.Windows.Forms.Button
    Friend WithEvents btnVerificarTabelas As System.Windows.Forms.Button
    Friend WithEvents txtServidor As System.Windows.Forms.ComboBox
    Friend WithEvents txtNomeBancoDados As System.Windows.Forms.ComboBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents Status As System.Windows.Forms.Timer
    Friend WithEvents btnExcluirTemporarias As System.Windows.Forms.Button
    Friend WithEvents Centralizar As System.Windows.Forms.GroupBox
    Friend WithEvents btnBackup As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblSiteImpostoIBPT As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnControleEmpresa As System.Windows.Forms.Button
    Friend WithEvents btnLimparVendas As System.Windows.Forms.Button
    Friend WithEvents btnAtualizarIBPT As System.Windows.Forms.Button
    Friend WithEvents lblDadosEmpresa As System.Windows.Forms.Label
    Friend WithEvents Button3 As Button
    Friend WithEvents btnBancoOnline As Button
End Class
