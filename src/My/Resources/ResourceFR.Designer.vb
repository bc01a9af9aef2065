Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Class ResourceFR

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("CASIOREADER.ResourceFR", GetType(ResourceFR).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Le fichier de configuration est manquant !.
        '''</summary>
        Friend Shared ReadOnly Property BCREADER_E_001() As String
            Get
                Return ResourceManager.GetString("BCREADER_E_001", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to BCReader n&apos;est pas valid!.
        '''</summary>
        Friend Shared ReadOnly Property BCREADER_E_002() As String
            Get
                Return ResourceManager.GetString("BCREADER_E_002", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to N&apos;est pas en mesure d&apos;initier l&apos;API BCReader!.
        '''</summary>
        Friend Shared ReadOnly Property BCREADER_E_003() As String
            Get
                Return ResourceManager.GetString("BCREADER_E_003", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to La valeur de retour de IMGDisconnect est vide!.
        '''</summary>
        Friend Shared ReadOnly Property BCREADER_E_004() As String
            Get
                Return ResourceManager.GetString("BCREADER_E_004", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossible de se déconnecter du BCReader!.
        '''</summary>
        Friend Shared ReadOnly Property BCREADER_E_005() As String
            Get
                Return ResourceManager.GetString("BCREADER_E_005", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
