''' <summary>
''' Holds the data of the selected solar module as plain properties with no validation or change
''' tracking: manufacturer, type, dimensions, power, frame type, clamp point and mounting values.
''' Statik.SetModuleValues reads ModulDicke and Rahmenart from the global instance and writes
''' DickeGummiauflage and ModulabstandVer back. Those two derived values therefore depend on the
''' first two being set before that call.
''' </summary>
Public Class SolarmodulData

    Private mModulHersteller As String

    Public Property ModulHersteller() As String
        Get
            Return Me.mModulHersteller
        End Get
        Set(ByVal value As String)
            Me.mModulHersteller = value
        End Set
    End Property

    Private mModulTyp As String

    Public Property ModulTyp() As String
        Get
            Return Me.mModulTyp
        End Get
        Set(ByVal value As String)
            Me.mModulTyp = value
        End Set
    End Property

    Private mModulHoehe As Integer

    Public Property ModulHoehe() As Integer
        Get
            Return Me.mModulHoehe
        End Get
        Set(ByVal value As Integer)
            Me.mModulHoehe = value
        End Set
    End Property

    Private mModulBreite As Integer

    Public Property ModulBreite() As Integer
        Get
            Return Me.mModulBreite
        End Get
        Set(ByVal value As Integer)
            Me.mModulBreite = value
        End Set
    End Property

    ''' <summary>
    ''' Statik.SetModuleValues compares this against 8.0 for LaminatEco clamps: a value below 8.0
    ''' gives a 3.0 pad, and 8.0 or above gives 3.5.
    ''' </summary>
    Private mModulDicke As Single

    Public Property ModulDicke() As Single
        Get
            Return Me.mModulDicke
        End Get
        Set(ByVal value As Single)
            Me.mModulDicke = value
        End Set
    End Property

    Private mModulLeistung As Single

    Public Property ModulLeistung() As Single
        Get
            Return Me.mModulLeistung
        End Get
        Set(ByVal value As Single)
            Me.mModulLeistung = value
        End Set
    End Property

    ''' <summary>
    ''' Selects the branch in Statik.SetModuleValues, and only Laminat and Aluminium change the
    ''' derived mounting values there. Any other frame type leaves DickeGummiauflage and
    ''' ModulabstandVer as they are.
    ''' </summary>
    Private mRahmenart As Rahmung

    Public Property Rahmenart() As Rahmung
        Get
            Return Me.mRahmenart
        End Get
        Set(ByVal value As Rahmung)
            Me.mRahmenart = value
        End Set
    End Property

    ''' <summary>
    ''' Klemmpunkt, Klemmpunkt_mm and Klemmpunkt_Eingabewert are stored independently, so setting
    ''' one does not update the others.
    ''' </summary>
    Private mKlemmpunkt As Single

    Public Property Klemmpunkt() As Single
        Get
            Return Me.mKlemmpunkt
        End Get
        Set(ByVal value As Single)
            Me.mKlemmpunkt = value
        End Set
    End Property

    Private mKlemmpunkt_mm As Integer

    Public Property Klemmpunkt_mm() As Integer
        Get
            Return Me.mKlemmpunkt_mm
        End Get
        Set(ByVal value As Integer)
            Me.mKlemmpunkt_mm = value
        End Set
    End Property

    Private mKlemmpunkt_Eingabewert As enumKlemmpunkt_Eingabewert

    Public Property Klemmpunkt_Eingabewert() As enumKlemmpunkt_Eingabewert
        Get
            Return Me.mKlemmpunkt_Eingabewert
        End Get
        Set(ByVal value As enumKlemmpunkt_Eingabewert)
            Me.mKlemmpunkt_Eingabewert = value
        End Set
    End Property

    Private mToleranz As Integer

    Public Property Toleranz() As Integer
        Get
            Return Me.mToleranz
        End Get
        Set(ByVal value As Integer)
            Me.mToleranz = value
        End Set
    End Property

    ''' <summary>
    ''' Statik.SetModuleValues sets this to 23 or 43. A value written here is overwritten whenever
    ''' that method runs for a laminate or aluminium module.
    ''' </summary>
    Private mModulabstandVer As Integer

    Public Property ModulabstandVer() As Integer
        Get
            Return Me.mModulabstandVer
        End Get
        Set(ByVal value As Integer)
            Me.mModulabstandVer = value
        End Set
    End Property

    ''' <summary>
    ''' Statik.SetModuleValues sets this to 0.0 for aluminium frames, to 3.0 or 3.5 for LaminatEco
    ''' laminates depending on thickness, and to 5.0 for laminates with any other clamp.
    ''' </summary>
    Private mDickeGummiauflage As Single

    Public Property DickeGummiauflage() As Single
        Get
            Return Me.mDickeGummiauflage
        End Get
        Set(ByVal value As Single)
            Me.mDickeGummiauflage = value
        End Set
    End Property

    ''' <summary>
    ''' None of the setters in this class touches this flag, so callers must set and reset it
    ''' themselves.
    ''' </summary>
    Private mModuleDataChanged As Boolean
    ''' <summary>
    ''' Gibt an ob Daten der Module verändert wurden.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ModuleDataChanged As Boolean
        Get
            Return Me.mModuleDataChanged
        End Get
        Set(ByVal value As Boolean)
            Me.mModuleDataChanged = value
        End Set
    End Property
End Class
