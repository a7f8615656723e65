Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.0.0.0"),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' Mono saves a setting that was never assigned as an empty value, which then reads back
        ''' empty; assigning every value before the save keeps each one.
        ''' </summary>
        Private Sub KeepValuesOnSave(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each p As Global.System.Configuration.SettingsProperty In Me.Properties
                Me(p.Name) = Me(p.Name)
            Next
        End Sub

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("System.Data.SqlServerCe.dll")>
        Public Property asm40Loc() As String
            Get
                Return CType(Me("asm40Loc"), String)
            End Get
            Set
                Me("asm40Loc") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("System.Data.SqlServerCe.dll")>
        Public Property asm35Loc() As String
            Get
                Return CType(Me("asm35Loc"), String)
            End Get
            Set
                Me("asm35Loc") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("System.Data.SqlServerCe.dll")>
        Public Property asm31Loc() As String
            Get
                Return CType(Me("asm31Loc"), String)
            End Get
            Set
                Me("asm31Loc") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("None")>
        Public Property AutoBackUp() As String
            Get
                Return CType(Me("AutoBackUp"), String)
            End Get
            Set
                Me("AutoBackUp") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property Autosize() As Boolean
            Get
                Return CType(Me("Autosize"), Boolean)
            End Get
            Set
                Me("Autosize") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property ClearParam() As Boolean
            Get
                Return CType(Me("ClearParam"), Boolean)
            End Get
            Set
                Me("ClearParam") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property colConOrd() As String
            Get
                Return CType(Me("colConOrd"), String)
            End Get
            Set
                Me("colConOrd") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property colIndOrd() As String
            Get
                Return CType(Me("colIndOrd"), String)
            End Get
            Set
                Me("colIndOrd") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property colKeyOrd() As String
            Get
                Return CType(Me("colKeyOrd"), String)
            End Get
            Set
                Me("colKeyOrd") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property colSchOrd() As String
            Get
                Return CType(Me("colSchOrd"), String)
            End Get
            Set
                Me("colSchOrd") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property DateTimeFormat() As String
            Get
                Return CType(Me("DateTimeFormat"), String)
            End Get
            Set
                Me("DateTimeFormat") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property DefaultDatabaseLoc() As String
            Get
                Return CType(Me("DefaultDatabaseLoc"), String)
            End Get
            Set
                Me("DefaultDatabaseLoc") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property DiagramFilename() As String
            Get
                Return CType(Me("DiagramFilename"), String)
            End Get
            Set
                Me("DiagramFilename") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ExpFilename() As String
            Get
                Return CType(Me("ExpFilename"), String)
            End Get
            Set
                Me("ExpFilename") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property filename() As String
            Get
                Return CType(Me("filename"), String)
            End Get
            Set
                Me("filename") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Courier New, 9.75pt")>
        Public Property [Font]() As Global.System.Drawing.Font
            Get
                Return CType(Me("Font"), Global.System.Drawing.Font)
            End Get
            Set
                Me("Font") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property FormatCutCopy() As Boolean
            Get
                Return CType(Me("FormatCutCopy"), Boolean)
            End Get
            Set
                Me("FormatCutCopy") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property Highlight() As Boolean
            Get
                Return CType(Me("Highlight"), Boolean)
            End Get
            Set
                Me("Highlight") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImportFilename() As String
            Get
                Return CType(Me("ImportFilename"), String)
            End Get
            Set
                Me("ImportFilename") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("640, 480")>
        Public Property ImportSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("ImportSize"), Global.System.Drawing.Size)
            End Get
            Set
                Me("ImportSize") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property KeyString() As String
            Get
                Return CType(Me("KeyString"), String)
            End Get
            Set
                Me("KeyString") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property LastErr() As String
            Get
                Return CType(Me("LastErr"), String)
            End Get
            Set
                Me("LastErr") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property LastUpdateChk() As Date
            Get
                Return CType(Me("LastUpdateChk"), Date)
            End Get
            Set
                Me("LastUpdateChk") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("1033")>
        Public Property LCID() As Integer
            Get
                Return CType(Me("LCID"), Integer)
            End Get
            Set
                Me("LCID") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property LimitLines() As Boolean
            Get
                Return CType(Me("LimitLines"), Boolean)
            End Get
            Set
                Me("LimitLines") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property [Name]() As String
            Get
                Return CType(Me("Name"), String)
            End Get
            Set
                Me("Name") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ParamXML() As String
            Get
                Return CType(Me("ParamXML"), String)
            End Get
            Set
                Me("ParamXML") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PasswordString() As String
            Get
                Return CType(Me("PasswordString"), String)
            End Get
            Set
                Me("PasswordString") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PicFileName() As String
            Get
                Return CType(Me("PicFileName"), String)
            End Get
            Set
                Me("PicFileName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("800, 600")>
        Public Property QueryWizSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("QueryWizSize"), Global.System.Drawing.Size)
            End Get
            Set
                Me("QueryWizSize") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Recent1() As String
            Get
                Return CType(Me("Recent1"), String)
            End Get
            Set
                Me("Recent1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Recent2() As String
            Get
                Return CType(Me("Recent2"), String)
            End Get
            Set
                Me("Recent2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Recent3() As String
            Get
                Return CType(Me("Recent3"), String)
            End Get
            Set
                Me("Recent3") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Recent4() As String
            Get
                Return CType(Me("Recent4"), String)
            End Get
            Set
                Me("Recent4") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Recent5() As String
            Get
                Return CType(Me("Recent5"), String)
            End Get
            Set
                Me("Recent5") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property RequireUpgrade() As Boolean
            Get
                Return CType(Me("RequireUpgrade"), Boolean)
            End Get
            Set
                Me("RequireUpgrade") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ScriptFilename() As String
            Get
                Return CType(Me("ScriptFilename"), String)
            End Get
            Set
                Me("ScriptFilename") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property SourceFileName() As String
            Get
                Return CType(Me("SourceFileName"), String)
            End Get
            Set
                Me("SourceFileName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("220")>
        Public Property SplitterH() As Integer
            Get
                Return CType(Me("SplitterH"), Integer)
            End Get
            Set
                Me("SplitterH") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("250")>
        Public Property SplitterV() As Integer
            Get
                Return CType(Me("SplitterV"), Integer)
            End Get
            Set
                Me("SplitterV") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property SQLServer() As String
            Get
                Return CType(Me("SQLServer"), String)
            End Get
            Set
                Me("SQLServer") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property Updated() As Boolean
            Get
                Return CType(Me("Updated"), Boolean)
            End Get
            Set
                Me("Updated") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0, 0, 0")>
        Public Property WindowPosition() As Global.System.Drawing.Rectangle
            Get
                Return CType(Me("WindowPosition"), Global.System.Drawing.Rectangle)
            End Get
            Set
                Me("WindowPosition") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>
        Public Property WindowState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("WindowState"), Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("WindowState") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property XMLfilename() As String
            Get
                Return CType(Me("XMLfilename"), String)
            End Get
            Set
                Me("XMLfilename") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.SDFviewer.My.MySettings
            Get
                Return Global.SDFviewer.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
