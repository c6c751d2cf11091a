<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormBancoOnline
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormBancoOnline))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnTesteBancoDados = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ckbUsarBuscaAutomatica = New System.Windows.Forms.CheckBox()
        Me.Centralizar = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnAtualizarEstrutura = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtSenhaServidorFtp = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtUsuarioServidorFtp = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtPastaServidorFtp = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtServidorFtp = New System.Windows.Forms.TextBox()
        Me.chkWebClient = New System.Windows.Forms.CheckBox()
        Me.btnTestar = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPastaPrincipalLink = New System.Windows.Forms.TextBox()
        Me.txtBancoDadosOnline = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSenhaBancoOnline = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtUsuarioBancoOnline = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtLinkSitePrincipal = New System.Windows.Forms.TextBox()
        Me.txtServidorBancoDadosOnline = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnGravar = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.txtErro = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Centralizar.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 990.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Centralizar, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtErro, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 593.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1394, 766)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnTesteBancoDados
        '
        Me.btnTesteBancoDados.BackColor = System.Drawing.SystemColors.Control
        Me.btnTesteBancoDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTesteBancoDados.Location = New System.Drawing.Point(709, 198)
        Me.btnTesteBancoDados.Margin = New System.Windows.Forms.Padding(4)
        Me.btnTesteBancoDados.Name = "btnTesteBancoDados"
        Me.btnTesteBancoDados.Size = New System.Drawing.Size(225, 28)
        Me.btnTesteBancoDados.TabIndex = 73
        Me.btnTesteBancoDados.Text = "Testar Banco de dados"
        Me.btnTesteBancoDados.UseVisualStyleBackColor = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(717, 254)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(186, 17)
        Me.Label13.TabIndex = 72
        Me.Label13.Text = "Essa seleção deve estar em"
        '
        'ckbUsarBuscaAutomatica
        '
        Me.ckbUsarBuscaAutomatica.AutoSize = True
        Me.ckbUsarBuscaAutomatica.Location = New System.Drawing.Point(720, 308)
        Me.ckbUsarBuscaAutomatica.Name = "ckbUsarBuscaAutomatica"
        Me.ckbUsarBuscaAutomatica.Size = New System.Drawing.Size(169, 21)
        Me.ckbUsarBuscaAutomatica.TabIndex = 70
        Me.ckbUsarBuscaAutomatica.Text = "UsarBuscaAutomatica"
        Me.ckbUsarBuscaAutomatica.UseVisualStyleBackColor = True
        Me.ckbUsarBuscaAutomatica.Visible = False
        '
        'Centralizar
        '
        Me.Centralizar.Controls.Add(Me.btnTesteBancoDados)
        Me.Centralizar.Controls.Add(Me.Label13)
        Me.Centralizar.Controls.Add(Me.Label12)
        Me.Centralizar.Controls.Add(Me.ckbUsarBuscaAutomatica)
        Me.Centralizar.Controls.Add(Me.btnAtualizarEstrutura)
        Me.Centralizar.Controls.Add(Me.Label11)
        Me.Centralizar.Controls.Add(Me.txtSenhaServidorFtp)
        Me.Centralizar.Controls.Add(Me.Label10)
        Me.Centralizar.Controls.Add(Me.txtUsuarioServidorFtp)
        Me.Centralizar.Controls.Add(Me.Label8)
        Me.Centralizar.Controls.Add(Me.txtPastaServidorFtp)
        Me.Centralizar.Controls.Add(Me.Label9)
        Me.Centralizar.Controls.Add(Me.txtServidorFtp)
        Me.Centralizar.Controls.Add(Me.chkWebClient)
        Me.Centralizar.Controls.Add(Me.btnTestar)
        Me.Centralizar.Controls.Add(Me.Button1)
        Me.Centralizar.Controls.Add(Me.Label6)
        Me.Centralizar.Controls.Add(Me.txtPastaPrincipalLink)
        Me.Centralizar.Controls.Add(Me.txtBancoDadosOnline)
        Me.Centralizar.Controls.Add(Me.Label4)
        Me.Centralizar.Controls.Add(Me.txtSenhaBancoOnline)
        Me.Centralizar.Controls.Add(Me.Label3)
        Me.Centralizar.Controls.Add(Me.txtUsuarioBancoOnline)
        Me.Centralizar.Controls.Add(Me.Label2)
        Me.Centralizar.Controls.Add(Me.Label5)
        Me.Centralizar.Controls.Add(Me.Label7)
        Me.Centralizar.Controls.Add(Me.txtLinkSitePrincipal)
        Me.Centralizar.Controls.Add(Me.txtServidorBancoDadosOnline)
        Me.Centralizar.Controls.Add(Me.Label1)
        Me.Centralizar.Controls.Add(Me.btnGravar)
        Me.Centralizar.Controls.Add(Me.Button3)
        Me.Centralizar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Centralizar.Location = New System.Drawing.Point(205, 3)
        Me.Centralizar.Name = "Centralizar"
        Me.Centralizar.Size = New System.Drawing.Size(984, 587)
        Me.Centralizar.TabIndex = 3
        Me.Centralizar.TabStop = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(717, 277)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(157, 17)
        Me.Label12.TabIndex = 71
        Me.Label12.Text = "apenas um computador"
        '
        'btnAtualizarEstrutura
        '
        Me.btnAtualizarEstrutura.BackColor = System.Drawing.SystemColors.Control
        Me.btnAtualizarEstrutura.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAtualizarEstrutura.Location = New System.Drawing.Point(565, 349)
        Me.btnAtualizarEstrutura.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAtualizarEstrutura.Name = "btnAtualizarEstrutura"
        Me.btnAtualizarEstrutura.Size = New System.Drawing.Size(369, 28)
        Me.btnAtualizarEstrutura.TabIndex = 66
        Me.btnAtualizarEstrutura.Text = "Atualizar Estrutura Banco de dados online"
        Me.btnAtualizarEstrutura.UseVisualStyleBackColor = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(382, 501)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(69, 17)
        Me.Label11.TabIndex = 65
        Me.Label11.Text = "Senha ftp"
        '
        'txtSenhaServidorFtp
        '
        Me.txtSenhaServidorFtp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSenhaServidorFtp.Location = New System.Drawing.Point(379, 522)
        Me.txtSenhaServidorFtp.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSenhaServidorFtp.Name = "txtSenhaServidorFtp"
        Me.txtSenhaServidorFtp.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSenhaServidorFtp.Size = New System.Drawing.Size(307, 26)
        Me.txtSenhaServidorFtp.TabIndex = 64
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(59, 501)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(77, 17)
        Me.Label10.TabIndex = 63
        Me.Label10.Text = "Usuario ftp"
        '
        'txtUsuarioServidorFtp
        '
        Me.txtUsuarioServidorFtp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsuarioServidorFtp.Location = New System.Drawing.Point(56, 522)
        Me.txtUsuarioServidorFtp.Margin = New System.Windows.Forms.Padding(4)
        Me.txtUsuarioServidorFtp.Name = "txtUsuarioServidorFtp"
        Me.txtUsuarioServidorFtp.Size = New System.Drawing.Size(293, 26)
        Me.txtUsuarioServidorFtp.TabIndex = 62
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(59, 445)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 17)
        Me.Label8.TabIndex = 61
        Me.Label8.Text = "Pasta ftp"
        '
        'txtPastaServidorFtp
        '
        Me.txtPastaServidorFtp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPastaServidorFtp.Location = New System.Drawing.Point(56, 466)
        Me.txtPastaServidorFtp.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPastaServidorFtp.Name = "txtPastaServidorFtp"
        Me.txtPastaServidorFtp.Size = New System.Drawing.Size(630, 26)
        Me.txtPastaServidorFtp.TabIndex = 60
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(59, 390)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(81, 17)
        Me.Label9.TabIndex = 59
        Me.Label9.Text = "Servidor ftp"
        '
        'txtServidorFtp
        '
        Me.txtServidorFtp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServidorFtp.Location = New System.Drawing.Point(56, 411)
        Me.txtServidorFtp.Margin = New System.Windows.Forms.Padding(4)
        Me.txtServidorFtp.Name = "txtServidorFtp"
        Me.txtServidorFtp.Size = New System.Drawing.Size(630, 26)
        Me.txtServidorFtp.TabIndex = 58
        '
        'chkWebClient
        '
        Me.chkWebClient.AutoSize = True
        Me.chkWebClient.Location = New System.Drawing.Point(513, 203)
        Me.chkWebClient.Name = "chkWebClient"
        Me.chkWebClient.Size = New System.Drawing.Size(128, 21)
        Me.chkWebClient.TabIndex = 57
        Me.chkWebClient.Text = "Usar WebClient"
        Me.chkWebClient.UseVisualStyleBackColor = True
        '
        'btnTestar
        '
        Me.btnTestar.BackColor = System.Drawing.SystemColors.Control
        Me.btnTestar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestar.Location = New System.Drawing.Point(806, 409)
        Me.btnTestar.Margin = New System.Windows.Forms.Padding(4)
        Me.btnTestar.Name = "btnTestar"
        Me.btnTestar.Size = New System.Drawing.Size(128, 28)
        Me.btnTestar.TabIndex = 56
        Me.btnTestar.Text = "Testar"
        Me.btnTestar.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(56, 349)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(421, 28)
        Me.Button1.TabIndex = 55
        Me.Button1.Text = "Criar estrutura de banc de dados"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(59, 287)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(126, 17)
        Me.Label6.TabIndex = 54
        Me.Label6.Text = "Pasta principal link"
        '
        'txtPastaPrincipalLink
        '
        Me.txtPastaPrincipalLink.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPastaPrincipalLink.Location = New System.Drawing.Point(56, 308)
        Me.txtPastaPrincipalLink.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPastaPrincipalLink.Name = "txtPastaPrincipalLink"
        Me.txtPastaPrincipalLink.Size = New System.Drawing.Size(630, 26)
        Me.txtPastaPrincipalLink.TabIndex = 53
        '
        'txtBancoDadosOnline
        '
        Me.txtBancoDadosOnline.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBancoDadosOnline.Location = New System.Drawing.Point(56, 198)
        Me.txtBancoDadosOnline.Margin = New System.Windows.Forms.Padding(4)
        Me.txtBancoDadosOnline.Name = "txtBancoDadosOnline"
        Me.txtBancoDadosOnline.Size = New System.Drawing.Size(421, 26)
        Me.txtBancoDadosOnline.TabIndex = 51
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(52, 178)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(197, 17)
        Me.Label4.TabIndex = 52
        Me.Label4.Text = "Nome Banco de dados Online"
        '
        'txtSenhaBancoOnline
        '
        Me.txtSenhaBancoOnline.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSenhaBancoOnline.Location = New System.Drawing.Point(514, 144)
        Me.txtSenhaBancoOnline.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSenhaBancoOnline.Name = "txtSenhaBancoOnline"
        Me.txtSenhaBancoOnline.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSenhaBancoOnline.Size = New System.Drawing.Size(420, 26)
        Me.txtSenhaBancoOnline.TabIndex = 49
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(510, 124)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(233, 17)
        Me.Label3.TabIndex = 50
        Me.Label3.Text = "Senha Usuario banco dados Online"
        '
        'txtUsuarioBancoOnline
        '
        Me.txtUsuarioBancoOnline.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsuarioBancoOnline.Location = New System.Drawing.Point(56, 144)
        Me.txtUsuarioBancoOnline.Margin = New System.Windows.Forms.Padding(4)
        Me.txtUsuarioBancoOnline.Name = "txtUsuarioBancoOnline"
        Me.txtUsuarioBancoOnline.Size = New System.Drawing.Size(421, 26)
        Me.txtUsuarioBancoOnline.TabIndex = 47
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(51, 124)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(205, 17)
        Me.Label2.TabIndex = 48
        Me.Label2.Text = "Usuario banco de dados online"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(48, 24)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(641, 32)
        Me.Label5.TabIndex = 46
        Me.Label5.Text = "Configurações acesso Banco de dados Online"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(59, 233)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(115, 17)
        Me.Label7.TabIndex = 41
        Me.Label7.Text = "link Site Principal"
        '
        'txtLinkSitePrincipal
        '
        Me.txtLinkSitePrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLinkSitePrincipal.Location = New System.Drawing.Point(56, 254)
        Me.txtLinkSitePrincipal.Margin = New System.Windows.Forms.Padding(4)
        Me.txtLinkSitePrincipal.Name = "txtLinkSitePrincipal"
        Me.txtLinkSitePrincipal.Size = New System.Drawing.Size(630, 26)
        Me.txtLinkSitePrincipal.TabIndex = 40
        '
        'txtServidorBancoDadosOnline
        '
        Me.txtServidorBancoDadosOnline.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServidorBancoDadosOnline.Location = New System.Drawing.Point(56, 91)
        Me.txtServidorBancoDadosOnline.Margin = New System.Windows.Forms.Padding(4)
        Me.txtServidorBancoDadosOnline.Name = "txtServidorBancoDadosOnline"
        Me.txtServidorBancoDadosOnline.Size = New System.Drawing.Size(878, 26)
        Me.txtServidorBancoDadosOnline.TabIndex = 28
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(52, 71)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(213, 17)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "Servidor Banco de dados Online"
        '
        'btnGravar
        '
        Me.btnGravar.BackColor = System.Drawing.SystemColors.Control
        Me.btnGravar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGravar.Location = New System.Drawing.Point(806, 465)
        Me.btnGravar.Margin = New System.Windows.Forms.Padding(4)
        Me.btnGravar.Name = "btnGravar"
        Me.btnGravar.Size = New System.Drawing.Size(128, 28)
        Me.btnGravar.TabIndex = 36
        Me.btnGravar.Text = "Gravar"
        Me.btnGravar.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.SystemColors.Control
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(806, 520)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(128, 28)
        Me.Button3.TabIndex = 37
        Me.Button3.Text = "Sair"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'txtErro
        '
        Me.txtErro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtErro.Location = New System.Drawing.Point(205, 596)
        Me.txtErro.Multiline = True
        Me.txtErro.Name = "txtErro"
        Me.txtErro.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtErro.Size = New System.Drawing.Size(984, 167)
        Me.txtErro.TabIndex = 4
        '
        'FormBancoOnline
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1394, 766)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormBancoOnline"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Banco Online"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Centralizar.ResumeLayout(False)
        Me.Centralizar.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Centralizar As GroupBox
    Friend WithEvents btnTesteBancoDados As Button
    Friend WithEvents Label13 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents ckbUsarBuscaAutomatica As CheckBox
    Friend WithEvents btnAtualizarEstrutura As Button
    Friend WithEvents Label11 As Label
    Friend WithEvents txtSenhaServidorFtp As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents txtUsuarioServidorFtp As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents txtPastaServidorFtp As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents txtServidorFtp As TextBox
    Friend WithEvents chkWebClient As CheckBox
    Friend WithEvents btnTestar As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents Label6 As Label
    Friend WithEvents txtPastaPrincipalLink As TextBox
    Friend WithEvents txtBancoDadosOnline As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents txtSenhaBancoOnline As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txtUsuarioBancoOnline As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents txtLinkSitePrincipal As TextBox
    Friend WithEvents txtServidorBancoDadosOnline As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents btnGravar As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents txtErro As TextBox
End Class
