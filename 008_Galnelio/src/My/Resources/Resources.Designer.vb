Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Gibt die zwischengespeicherte ResourceManager-Instanz zurück, die von dieser Klasse verwendet wird.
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
        '''  Überschreibt die CurrentUICulture-Eigenschaft des aktuellen Threads für alle
        '''  Ressourcenzuordnungen, die diese stark typisierte Ressourcenklasse verwenden.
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

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100001_000_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(342268), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100001_000_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(342320), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Lastprofile_Vorlage_2013() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(342374), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Lastprofile_Vorlage_2014() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(342448), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Lastprofile_Vorlage_2015() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(342522), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Lastprofile_Vorlage_2016() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(342596), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property Lastprofile_Vorlage_2017() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(342670), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100001_0001() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(342744), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100001_001_AUFSITZ1() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(342772), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100001_001_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(342816), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100001_001_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(342868), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100001_0011() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(342922), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100002_000_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(342950), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100002_000_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(343002), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100003_000_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(343056), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100003_000_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(343108), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100003_001_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(343162), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100003_001_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(343214), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100004_000_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(343268), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100004_000_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(343320), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100004_001_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(343374), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100004_001_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(343426), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100004_002_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(343480), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100004_002_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(343532), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100005_000_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(343586), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100005_000_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(343638), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100006_000_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(343692), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100006_000_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(343744), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100007_000_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(343798), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100007_000_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(343850), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100008_000_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(343904), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100008_000_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(343956), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100009_000_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(344010), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100009_000_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(344062), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100010_000_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(344116), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100010_000_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(344168), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100010_001_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(344222), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100010_001_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(344274), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100011_000_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(344328), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100011_000_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(344380), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100011_001_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(344434), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _100011_001_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(344486), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _101001_000_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(344540), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _101001_000_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(344592), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _101001_001_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(344646), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _101001_001_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(344698), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _101002_000_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(344752), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _101002_000_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(344804), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _101003_000_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(344858), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _101003_000_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(344910), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _101004_000_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(344964), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _101004_000_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(345016), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _101005_000_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(345070), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _101005_000_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(345122), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _101006_000_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(345176), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _101006_000_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(345228), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _102001_000() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(345282), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _102001_000_AUFSITZ() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(345308), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _102001_000_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(345350), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _102001_000_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(345402), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _102001_001_mitAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(345456), resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _102001_001_ohneAufsitzen() As String
            Get
                Return CType(ResourceManager.GetObject(StringTable.Strings.Lookup(345508), resourceCulture),String)
            End Get
        End Property
    End Module
End Namespace
