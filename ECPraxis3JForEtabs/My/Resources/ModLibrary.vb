'For library...generals
Namespace My.Resources
    ''' <summary>
    ''' Strongly typed access to the embedded resources.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Module Resources
        ''' <summary>
        ''' Holds the manager built on the first read of ResourceManager; it stays Nothing until
        ''' then and is never reset afterwards.
        ''' </summary>
        Private resourceMan As Global.System.Resources.ResourceManager

        ''' <summary>
        ''' Culture override kept for resource lookups; it starts as Nothing and changes only
        ''' through the Culture setter.
        ''' </summary>
        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                ' Created on first access and then cached. The name "ECPraxis3JForEtabs.Resources"
                ' must match the embedded resource name, or lookups fail.
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    ' The manager is built in a local and only then stored, so other readers see
                    ' either Nothing or a finished manager. There is no lock, so two threads
                    ' arriving together may each build one, and the later assignment replaces the
                    ' earlier.
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ECPraxis3JForEtabs.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                ' Later calls skip the check above and return this cached manager.
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                ' Nothing means lookups use the current UI culture.
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                ' One shared field backs this property, so a change here affects every later
                ' caller of this module.
                resourceCulture = value
            End Set
        End Property
    End Module
End Namespace

Namespace My

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0")> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' One shared settings instance, wrapped by Synchronized so access is serialized across
        ''' threads.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        ''' <summary>
        ''' The instance is created once, when the shared field is initialized, so every caller gets
        ''' the same synchronized object.
        ''' </summary>
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
    End Class
End Namespace

Namespace My

    ''' <summary>
    ''' HideModuleName lets callers write My.Settings without naming the module.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Module MySettingsProperty

        ''' <summary>
        ''' HelpKeyword ties this property to the My.Settings help topic in the IDE.
        ''' </summary>
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.ECPraxis3JForEtabs.My.MySettings
            Get
                ' Always the same instance as MySettings.Default.
                Return Global.ECPraxis3JForEtabs.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
