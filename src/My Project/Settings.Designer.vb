Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Local_Servidor() As String
            Get
                Return CType(Me("Local_Servidor"), String)
            End Get
            Set
                Me("Local_Servidor") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Nome_Banco() As String
            Get
                Return CType(Me("Nome_Banco"), String)
            End Get
            Set
                Me("Nome_Banco") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Usuario_Banco() As String
            Get
                Return CType(Me("Usuario_Banco"), String)
            End Get
            Set
                Me("Usuario_Banco") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Senha_Banco() As String
            Get
                Return CType(Me("Senha_Banco"), String)
            End Get
            Set
                Me("Senha_Banco") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Codigo_Empresa_Titular() As String
            Get
                Return CType(Me("Codigo_Empresa_Titular"), String)
            End Get
            Set
                Me("Codigo_Empresa_Titular") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property RasaoSocial() As String
            Get
                Return CType(Me("RasaoSocial"), String)
            End Get
            Set
                Me("RasaoSocial") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property NomeFantasia() As String
            Get
                Return CType(Me("NomeFantasia"), String)
            End Get
            Set
                Me("NomeFantasia") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property cnpjEmpresa() As String
            Get
                Return CType(Me("cnpjEmpresa"), String)
            End Get
            Set
                Me("cnpjEmpresa") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property IEEmpresa() As String
            Get
                Return CType(Me("IEEmpresa"), String)
            End Get
            Set
                Me("IEEmpresa") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Endereco() As String
            Get
                Return CType(Me("Endereco"), String)
            End Get
            Set
                Me("Endereco") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property NumEmpresa() As String
            Get
                Return CType(Me("NumEmpresa"), String)
            End Get
            Set
                Me("NumEmpresa") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CidEmpresa() As String
            Get
                Return CType(Me("CidEmpresa"), String)
            End Get
            Set
                Me("CidEmpresa") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property EstEmpresa() As String
            Get
                Return CType(Me("EstEmpresa"), String)
            End Get
            Set
                Me("EstEmpresa") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CepEmpresa() As String
            Get
                Return CType(Me("CepEmpresa"), String)
            End Get
            Set
                Me("CepEmpresa") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property TelEmpresa() As String
            Get
                Return CType(Me("TelEmpresa"), String)
            End Get
            Set
                Me("TelEmpresa") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CelEmpresa() As String
            Get
                Return CType(Me("CelEmpresa"), String)
            End Get
            Set
                Me("CelEmpresa") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Endereco_Servidor_Online() As String
            Get
                Return CType(Me("Endereco_Servidor_Online"), String)
            End Get
            Set
                Me("Endereco_Servidor_Online") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Banco_Dados_Online() As String
            Get
                Return CType(Me("Banco_Dados_Online"), String)
            End Get
            Set
                Me("Banco_Dados_Online") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Usuario_Banco_Online() As String
            Get
                Return CType(Me("Usuario_Banco_Online"), String)
            End Get
            Set
                Me("Usuario_Banco_Online") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Senha_Banco_Online() As String
            Get
                Return CType(Me("Senha_Banco_Online"), String)
            End Get
            Set
                Me("Senha_Banco_Online") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property LinkSitePrincipal() As String
            Get
                Return CType(Me("LinkSitePrincipal"), String)
            End Get
            Set
                Me("LinkSitePrincipal") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PastaSitePrincipal() As String
            Get
                Return CType(Me("PastaSitePrincipal"), String)
            End Get
            Set
                Me("PastaSitePrincipal") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ServidorFtp() As String
            Get
                Return CType(Me("ServidorFtp"), String)
            End Get
            Set
                Me("ServidorFtp") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PastaServidorFtp() As String
            Get
                Return CType(Me("PastaServidorFtp"), String)
            End Get
            Set
                Me("PastaServidorFtp") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property UsuarioServidorFtp() As String
            Get
                Return CType(Me("UsuarioServidorFtp"), String)
            End Get
            Set
                Me("UsuarioServidorFtp") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property SenhaServidorFtp() As String
            Get
                Return CType(Me("SenhaServidorFtp"), String)
            End Get
            Set
                Me("SenhaServidorFtp") = Value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.Atualizador_BD_SQL_Server.My.MySettings
            Get
                Return Global.Atualizador_BD_SQL_Server.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
