Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "15.8.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Sat_Local_Servidor() As String
            Get
                Return CType(Me("Sat_Local_Servidor"),String)
            End Get
            Set
                Me("Sat_Local_Servidor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Sat_Nome_Banco() As String
            Get
                Return CType(Me("Sat_Nome_Banco"),String)
            End Get
            Set
                Me("Sat_Nome_Banco") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Sat_Usuario_Banco() As String
            Get
                Return CType(Me("Sat_Usuario_Banco"),String)
            End Get
            Set
                Me("Sat_Usuario_Banco") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Sat_Senha_Banco() As String
            Get
                Return CType(Me("Sat_Senha_Banco"),String)
            End Get
            Set
                Me("Sat_Senha_Banco") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Sat_ImpresResumComplet() As String
            Get
                Return CType(Me("Sat_ImpresResumComplet"),String)
            End Get
            Set
                Me("Sat_ImpresResumComplet") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Sat_BuscandoVenda() As String
            Get
                Return CType(Me("Sat_BuscandoVenda"),String)
            End Get
            Set
                Me("Sat_BuscandoVenda") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Sat_BuscandoCancelamento() As String
            Get
                Return CType(Me("Sat_BuscandoCancelamento"),String)
            End Get
            Set
                Me("Sat_BuscandoCancelamento") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Sat_nomePc() As String
            Get
                Return CType(Me("Sat_nomePc"),String)
            End Get
            Set
                Me("Sat_nomePc") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Sat_Resultado_Alerta() As String
            Get
                Return CType(Me("Sat_Resultado_Alerta"),String)
            End Get
            Set
                Me("Sat_Resultado_Alerta") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Sat_PDVs_Monitorados() As String
            Get
                Return CType(Me("Sat_PDVs_Monitorados"),String)
            End Get
            Set
                Me("Sat_PDVs_Monitorados") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Sat_Busca_Automatica() As String
            Get
                Return CType(Me("Sat_Busca_Automatica"),String)
            End Get
            Set
                Me("Sat_Busca_Automatica") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Sat_LocalXmlSat() As String
            Get
                Return CType(Me("Sat_LocalXmlSat"),String)
            End Get
            Set
                Me("Sat_LocalXmlSat") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Sat_Ultima_Falha() As String
            Get
                Return CType(Me("Sat_Ultima_Falha"),String)
            End Get
            Set
                Me("Sat_Ultima_Falha") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Sat_Ultima_Falha_Registrada() As String
            Get
                Return CType(Me("Sat_Ultima_Falha_Registrada"),String)
            End Get
            Set
                Me("Sat_Ultima_Falha_Registrada") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Sat_DataHoraEmUso() As String
            Get
                Return CType(Me("Sat_DataHoraEmUso"),String)
            End Get
            Set
                Me("Sat_DataHoraEmUso") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Sat_HabilitarTeste() As String
            Get
                Return CType(Me("Sat_HabilitarTeste"),String)
            End Get
            Set
                Me("Sat_HabilitarTeste") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Sat_Dias_Pesquisas() As String
            Get
                Return CType(Me("Sat_Dias_Pesquisas"),String)
            End Get
            Set
                Me("Sat_Dias_Pesquisas") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Sat_MinutosPesquisa() As String
            Get
                Return CType(Me("Sat_MinutosPesquisa"),String)
            End Get
            Set
                Me("Sat_MinutosPesquisa") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property UsarEmailAutomatico() As String
            Get
                Return CType(Me("UsarEmailAutomatico"),String)
            End Get
            Set
                Me("UsarEmailAutomatico") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property ArquivoSatEnviado() As String
            Get
                Return CType(Me("ArquivoSatEnviado"),String)
            End Get
            Set
                Me("ArquivoSatEnviado") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Sat_Local_Servidor_Externo() As String
            Get
                Return CType(Me("Sat_Local_Servidor_Externo"),String)
            End Get
            Set
                Me("Sat_Local_Servidor_Externo") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Sat_Nome_Banco_Externo() As String
            Get
                Return CType(Me("Sat_Nome_Banco_Externo"),String)
            End Get
            Set
                Me("Sat_Nome_Banco_Externo") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Sat_Usuario_Banco_Externo() As String
            Get
                Return CType(Me("Sat_Usuario_Banco_Externo"),String)
            End Get
            Set
                Me("Sat_Usuario_Banco_Externo") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Sat_Senha_Banco_Externo() As String
            Get
                Return CType(Me("Sat_Senha_Banco_Externo"),String)
            End Get
            Set
                Me("Sat_Senha_Banco_Externo") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property RasaoSocial() As String
            Get
                Return CType(Me("RasaoSocial"),String)
            End Get
            Set
                Me("RasaoSocial") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property NomeFantasia() As String
            Get
                Return CType(Me("NomeFantasia"),String)
            End Get
            Set
                Me("NomeFantasia") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property CnpjEmpresa() As String
            Get
                Return CType(Me("CnpjEmpresa"),String)
            End Get
            Set
                Me("CnpjEmpresa") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property IEEmpresa() As String
            Get
                Return CType(Me("IEEmpresa"),String)
            End Get
            Set
                Me("IEEmpresa") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Endereco() As String
            Get
                Return CType(Me("Endereco"),String)
            End Get
            Set
                Me("Endereco") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property NumEmpresa() As String
            Get
                Return CType(Me("NumEmpresa"),String)
            End Get
            Set
                Me("NumEmpresa") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property CidEmpresa() As String
            Get
                Return CType(Me("CidEmpresa"),String)
            End Get
            Set
                Me("CidEmpresa") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property EstEmpresa() As String
            Get
                Return CType(Me("EstEmpresa"),String)
            End Get
            Set
                Me("EstEmpresa") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property CepEmpresa() As String
            Get
                Return CType(Me("CepEmpresa"),String)
            End Get
            Set
                Me("CepEmpresa") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property TelEmpresa() As String
            Get
                Return CType(Me("TelEmpresa"),String)
            End Get
            Set
                Me("TelEmpresa") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property CelEmpresa() As String
            Get
                Return CType(Me("CelEmpresa"),String)
            End Get
            Set
                Me("CelEmpresa") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property ConsultarXmlSatContador() As String
            Get
                Return CType(Me("ConsultarXmlSatContador"),String)
            End Get
            Set
                Me("ConsultarXmlSatContador") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property env_email_cliente() As String
            Get
                Return CType(Me("env_email_cliente"),String)
            End Get
            Set
                Me("env_email_cliente") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property env_email_fechamneto_mensal() As String
            Get
                Return CType(Me("env_email_fechamneto_mensal"),String)
            End Get
            Set
                Me("env_email_fechamneto_mensal") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property env_email_fechamneto_semanal() As String
            Get
                Return CType(Me("env_email_fechamneto_semanal"),String)
            End Get
            Set
                Me("env_email_fechamneto_semanal") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property salvarXmlDiariamente() As String
            Get
                Return CType(Me("salvarXmlDiariamente"),String)
            End Get
            Set
                Me("salvarXmlDiariamente") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property EnviarEmailXmlMensal() As String
            Get
                Return CType(Me("EnviarEmailXmlMensal"),String)
            End Get
            Set
                Me("EnviarEmailXmlMensal") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property MonitorarXmlMesAtual() As String
            Get
                Return CType(Me("MonitorarXmlMesAtual"),String)
            End Get
            Set
                Me("MonitorarXmlMesAtual") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property SegundosIniciar() As String
            Get
                Return CType(Me("SegundosIniciar"),String)
            End Get
            Set
                Me("SegundosIniciar") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property HorasParaReiniciar() As String
            Get
                Return CType(Me("HorasParaReiniciar"),String)
            End Get
            Set
                Me("HorasParaReiniciar") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.My.MySettings
            Get
                Return Global.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
