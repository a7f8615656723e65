Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("My.Resources.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        Friend ReadOnly Property CryptPasswordCreate() As String
            Get
                Return ResourceManager.GetString("CryptPasswordCreate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CryptPasswordForAppSettings() As String
            Get
                Return ResourceManager.GetString("CryptPasswordForAppSettings", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoPassword() As String
            Get
                Return ResourceManager.GetString("NoPassword", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DatabaseEngine() As String
            Get
                Return ResourceManager.GetString("DatabaseEngine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DatabaseFileExtention() As String
            Get
                Return ResourceManager.GetString("DatabaseFileExtention", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DatabaseFileTypeQuestion() As String
            Get
                Return ResourceManager.GetString("DatabaseFileTypeQuestion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MiscellaneousInformation() As String
            Get
                Return ResourceManager.GetString("MiscellaneousInformation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PasswordCreate() As String
            Get
                Return ResourceManager.GetString("PasswordCreate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SDBFileFilter() As String
            Get
                Return ResourceManager.GetString("SDBFileFilter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SDBVersion() As String
            Get
                Return ResourceManager.GetString("SDBVersion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SyntaxStringFormat1() As String
            Get
                Return ResourceManager.GetString("SyntaxStringFormat1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Version30() As String
            Get
                Return ResourceManager.GetString("Version30", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Version35() As String
            Get
                Return ResourceManager.GetString("Version35", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Version350() As String
            Get
                Return ResourceManager.GetString("Version350", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Version40() As String
            Get
                Return ResourceManager.GetString("Version40", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Version400() As String
            Get
                Return ResourceManager.GetString("Version400", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VersionAutomatic() As String
            Get
                Return ResourceManager.GetString("VersionAutomatic", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319817267() As String
            Get
                Return ResourceManager.GetString("strRes319817267", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319821103() As String
            Get
                Return ResourceManager.GetString("strRes319821103", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319821136() As String
            Get
                Return ResourceManager.GetString("strRes319821136", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319821292() As String
            Get
                Return ResourceManager.GetString("strRes319821292", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319826044() As String
            Get
                Return ResourceManager.GetString("strRes319826044", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319826658() As String
            Get
                Return ResourceManager.GetString("strRes319826658", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319827335() As String
            Get
                Return ResourceManager.GetString("strRes319827335", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319827406() As String
            Get
                Return ResourceManager.GetString("strRes319827406", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319827441() As String
            Get
                Return ResourceManager.GetString("strRes319827441", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319827999() As String
            Get
                Return ResourceManager.GetString("strRes319827999", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319828013() As String
            Get
                Return ResourceManager.GetString("strRes319828013", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319828022() As String
            Get
                Return ResourceManager.GetString("strRes319828022", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319828162() As String
            Get
                Return ResourceManager.GetString("strRes319828162", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319828257() As String
            Get
                Return ResourceManager.GetString("strRes319828257", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319828285() As String
            Get
                Return ResourceManager.GetString("strRes319828285", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319828309() As String
            Get
                Return ResourceManager.GetString("strRes319828309", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319828322() As String
            Get
                Return ResourceManager.GetString("strRes319828322", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319828775() As String
            Get
                Return ResourceManager.GetString("strRes319828775", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319831862() As String
            Get
                Return ResourceManager.GetString("strRes319831862", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319831926() As String
            Get
                Return ResourceManager.GetString("strRes319831926", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319840976() As String
            Get
                Return ResourceManager.GetString("strRes319840976", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319843593() As String
            Get
                Return ResourceManager.GetString("strRes319843593", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319846784() As String
            Get
                Return ResourceManager.GetString("strRes319846784", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319846820() As String
            Get
                Return ResourceManager.GetString("strRes319846820", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319846846() As String
            Get
                Return ResourceManager.GetString("strRes319846846", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319847939() As String
            Get
                Return ResourceManager.GetString("strRes319847939", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319847954() As String
            Get
                Return ResourceManager.GetString("strRes319847954", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319847985() As String
            Get
                Return ResourceManager.GetString("strRes319847985", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319848008() As String
            Get
                Return ResourceManager.GetString("strRes319848008", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319848130() As String
            Get
                Return ResourceManager.GetString("strRes319848130", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319848162() As String
            Get
                Return ResourceManager.GetString("strRes319848162", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319848178() As String
            Get
                Return ResourceManager.GetString("strRes319848178", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319855553() As String
            Get
                Return ResourceManager.GetString("strRes319855553", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319855996() As String
            Get
                Return ResourceManager.GetString("strRes319855996", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319857672() As String
            Get
                Return ResourceManager.GetString("strRes319857672", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319857886() As String
            Get
                Return ResourceManager.GetString("strRes319857886", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319858197() As String
            Get
                Return ResourceManager.GetString("strRes319858197", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319859507() As String
            Get
                Return ResourceManager.GetString("strRes319859507", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319859739() As String
            Get
                Return ResourceManager.GetString("strRes319859739", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319859950() As String
            Get
                Return ResourceManager.GetString("strRes319859950", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319860177() As String
            Get
                Return ResourceManager.GetString("strRes319860177", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319860204() As String
            Get
                Return ResourceManager.GetString("strRes319860204", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319860941() As String
            Get
                Return ResourceManager.GetString("strRes319860941", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319860977() As String
            Get
                Return ResourceManager.GetString("strRes319860977", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319861002() As String
            Get
                Return ResourceManager.GetString("strRes319861002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319861026() As String
            Get
                Return ResourceManager.GetString("strRes319861026", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319861054() As String
            Get
                Return ResourceManager.GetString("strRes319861054", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319861280() As String
            Get
                Return ResourceManager.GetString("strRes319861280", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319861375() As String
            Get
                Return ResourceManager.GetString("strRes319861375", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319863903() As String
            Get
                Return ResourceManager.GetString("strRes319863903", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319868486() As String
            Get
                Return ResourceManager.GetString("strRes319868486", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319868532() As String
            Get
                Return ResourceManager.GetString("strRes319868532", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319868582() As String
            Get
                Return ResourceManager.GetString("strRes319868582", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319868618() As String
            Get
                Return ResourceManager.GetString("strRes319868618", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319868626() As String
            Get
                Return ResourceManager.GetString("strRes319868626", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319873040() As String
            Get
                Return ResourceManager.GetString("strRes319873040", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319878447() As String
            Get
                Return ResourceManager.GetString("strRes319878447", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319878555() As String
            Get
                Return ResourceManager.GetString("strRes319878555", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319878810() As String
            Get
                Return ResourceManager.GetString("strRes319878810", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRes319878976() As String
            Get
                Return ResourceManager.GetString("strRes319878976", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
