Imports System.Globalization
Imports System.Resources
Namespace My.Resources

    '''<summary>
    '''  Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")> _
    Friend Class Modulbilder

        ''' <summary>
        ''' Built on first access to ResourceManager and then kept for the life of the process.
        ''' </summary>
        Private Shared resourceMan As Global.System.Resources.ResourceManager

        ''' <summary>
        ''' While this stays Nothing, lookups use the calling thread's CurrentUICulture.
        ''' </summary>
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        ''' <summary>
        ''' All members are Shared, so an instance carries no state.
        ''' </summary>
        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Gibt die zwischengespeicherte ResourceManager-Instanz zurück, die von dieser Klasse verwendet wird.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                ' There is no lock here, so two threads arriving together may each build a
                ' manager, and the later assignment replaces the earlier one.
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    ' The base name in c_Modulbilder_Name must match the embedded resource. If no
                    ' resource set is found, lookups throw MissingManifestResourceException.
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager(My.Resources.c_Modulbilder_Name, GetType(Modulbilder).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Überschreibt die CurrentUICulture-Eigenschaft des aktuellen Threads für alle
        '''  Ressourcenzuordnungen, die diese stark typisierte Ressourcenklasse verwenden.
        '''</summary>
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                ' This value is shared by all threads, so a change affects every later image
                ' lookup.
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property ASILIZIUM_DUENNFILM() As System.Drawing.Bitmap
            Get
                ' Returns Nothing when no resource has this key. A resource of another type makes
                ' the cast throw InvalidCastException. The image properties below follow the same
                ' rule.
                Dim obj As Object = ResourceManager.GetObject(My.Resources.c_Modulbilder_ASILIZIUM_DUENNFILM, resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property AUK_TANDEM() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject(My.Resources.c_Modulbilder_AUK_TANDEM, resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property CIS_CIS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject(My.Resources.c_Modulbilder_CIS_CIS, resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property CIS_DUENNFILM() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject(My.Resources.c_Modulbilder_CIS_DUENNFILM, resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property DUENNFILM_DUENNFILM() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject(My.Resources.c_Modulbilder_DUENNFILM_DUENNFILM, resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property SILIZIUM_DUENNFILM() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject(My.Resources.c_Modulbilder_SILIZIUM_DUENNFILM, resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property SILIZIUM_MIKROKRISTALLIEN() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject(My.Resources.c_Modulbilder_SILIZIUM_MIKROKRISTALLIEN, resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property SILIZIUM_MONOKRISTALLIEN() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject(My.Resources.c_Modulbilder_SILIZIUM_MONOKRISTALLIEN, resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property SILIZIUM_POLYKRISTALLIEN() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject(My.Resources.c_Modulbilder_SILIZIUM_POLYKRISTALLIEN, resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Class
End Namespace
