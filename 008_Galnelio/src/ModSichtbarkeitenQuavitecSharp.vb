''' <summary>
''' Holds one Boolean switch per program feature and per add-on module, and reports whether each is
''' available. Each property's setter writes its private field, and its getter combines that field
''' with hatVersionsSteuerung. The three setVersion methods write fixed patterns through the
''' setters, and the last one called decides the stored values. While hatVersionsSteuerung returns
''' False, every getter reports True no matter what was stored, so the presets and setters only
''' change what is reported once that function returns True. All state is module-level and shared by
''' every caller in the program.
''' </summary>
Module ModSichtbarkeitenQuavitecSharp

    ''' <summary>
    ''' Every backing field starts as True, so a flag that no preset or setter has touched reads as
    ''' available even when the getters do consult the stored value.
    ''' </summary>
    Dim m_Versionseigenschaft_Manuelle_Auslegung As Boolean = True

    Dim m_Versionseigenschaft_PVM_WR_Verwaltung As Boolean = True

    Dim m_Versionseigenschaft_Verschattung As Boolean = True

    Dim m_Versionseigenschaft_FilterVerwaltung As Boolean = True

    Dim m_Versionseigenschaft_Dachtextur As Boolean = True

    Dim m_Versionseigenschaft_DachpunkteSchieben As Boolean = True

    Dim m_Versionseigenschaft_AuslegungAlternativen As Boolean = True

    Dim m_Versionseigenschaft_Ertragsprognose As Boolean = True

    Dim m_Versionseigenschaft_Ertragsminderung As Boolean = True

    Dim m_Versionseigenschaft_ACAnschlussplan As Boolean = True

    Dim m_Versionseigenschaft_Anwenderdaten As Boolean = True

    Dim m_Versionseigenschaft_AnwenderdatenLogo As Boolean = True

    ''' <summary>
    ''' The Zusatzmodul fields are not written by any of the three presets, so they keep their
    ''' initial True until their own setters are called.
    ''' </summary>
    Dim m_Zusatzmodul_EinheitenUmstellung As Boolean = True

    Dim m_Zusatzmodul_EigeneSeiten As Boolean = True

    Dim m_Zusatzmodul_MehrereDaecher As Boolean = True

    Dim m_Zusatzmodul_Wirtschaftlichkeit As Boolean = True

    Dim m_Zusatzmodul_Wirtschaftlichkeit_SharpKredit As Boolean = True

    Dim m_Zusatzmodul_Wirtschaftlichkeit_EigeneKredit As Boolean = True

    ''' <summary>
    ''' This is the single gate for all getters here. With False, Not False is True, so every getter
    ''' below returns True.
    ''' </summary>
    Public Function hatVersionsSteuerung() As Boolean
        Return False
    End Function

    Public Sub setVisibilitysByArguments()

    End Sub

    ''' <summary>
    ''' This preset stores False for eleven feature flags. It leaves ACAnschlussplan and all
    ''' Zusatzmodul flags unchanged, so calling setVersionProfessional and then this method still
    ''' leaves ACAnschlussplan stored as True.
    ''' </summary>
    Public Sub setVersionStandard()
        Versionseigenschaft_Manuelle_Auslegung = False
        Versionseigenschaft_FilterVerwaltung = False
        Versionseigenschaft_DachpunkteSchieben = False
        Versionseigenschaft_Dachtextur = False
        Versionseigenschaft_AuslegungAlternativen = False
        Versionseigenschaft_AnwenderdatenLogo = False
        Versionseigenschaft_Anwenderdaten = False
        Versionseigenschaft_Ertragsprognose = False
        Versionseigenschaft_Ertragsminderung = False
        Versionseigenschaft_PVM_WR_Verwaltung = False
        Versionseigenschaft_Verschattung = False
    End Sub

    ''' <summary>
    ''' This preset stores True for Anwenderdaten, AuslegungAlternativen, DachpunkteSchieben,
    ''' Dachtextur, Ertragsprognose, Verschattung and FilterVerwaltung, and False for the other four
    ''' it writes. Like setVersionStandard, it does not write ACAnschlussplan, so that flag keeps
    ''' whatever an earlier call left.
    ''' </summary>
    Public Sub setVersionAdvanced()
        Versionseigenschaft_Anwenderdaten = True
        Versionseigenschaft_AnwenderdatenLogo = False
        Versionseigenschaft_AuslegungAlternativen = True
        Versionseigenschaft_DachpunkteSchieben = True
        Versionseigenschaft_Dachtextur = True
        Versionseigenschaft_Manuelle_Auslegung = False
        Versionseigenschaft_PVM_WR_Verwaltung = False
        Versionseigenschaft_Ertragsminderung = False
        Versionseigenschaft_Ertragsprognose = True
        Versionseigenschaft_Verschattung = True
        Versionseigenschaft_FilterVerwaltung = True
    End Sub

    ''' <summary>
    ''' This preset stores True for all twelve Versionseigenschaft flags and is the only one that
    ''' writes ACAnschlussplan. Because the presets overlap only partly, results depend on call
    ''' order, and the Zusatzmodul flags are still left unchanged.
    ''' </summary>
    Public Sub setVersionProfessional()
        Versionseigenschaft_Anwenderdaten = True
        Versionseigenschaft_AnwenderdatenLogo = True
        Versionseigenschaft_AuslegungAlternativen = True
        Versionseigenschaft_DachpunkteSchieben = True
        Versionseigenschaft_Dachtextur = True
        Versionseigenschaft_Manuelle_Auslegung = True
        Versionseigenschaft_PVM_WR_Verwaltung = True
        Versionseigenschaft_Ertragsminderung = True
        Versionseigenschaft_Ertragsprognose = True
        Versionseigenschaft_ACAnschlussplan = True
        Versionseigenschaft_Verschattung = True
        Versionseigenschaft_FilterVerwaltung = True
    End Sub

    Public Property Versionseigenschaft_Manuelle_Auslegung() As Boolean
        Get
            ' OrElse short-circuits, so the field is read only when hatVersionsSteuerung returns
            ' True. Example: if the gate returns False, Not False gives True and the property
            ' returns True. If the gate returns True and setVersionStandard ran last, the stored
            ' False is returned.
            Return Not hatVersionsSteuerung() OrElse m_Versionseigenschaft_Manuelle_Auslegung
        End Get
        Set
            ' The setter stores the value without consulting the gate, so values set now take
            ' effect in the getter only when hatVersionsSteuerung returns True.
            m_Versionseigenschaft_Manuelle_Auslegung = value
        End Set
    End Property

    Public Property Versionseigenschaft_PVM_WR_Verwaltung() As Boolean
        Get
            Return Not hatVersionsSteuerung() OrElse m_Versionseigenschaft_PVM_WR_Verwaltung
        End Get
        Set
            m_Versionseigenschaft_PVM_WR_Verwaltung = value
        End Set
    End Property

    Public Property Versionseigenschaft_Verschattung() As Boolean
        Get
            Return Not hatVersionsSteuerung() OrElse m_Versionseigenschaft_Verschattung
        End Get
        Set
            m_Versionseigenschaft_Verschattung = value
        End Set
    End Property

    Public Property Versionseigenschaft_FilterVerwaltung() As Boolean
        Get
            Return Not hatVersionsSteuerung() OrElse m_Versionseigenschaft_FilterVerwaltung
        End Get
        Set
            m_Versionseigenschaft_FilterVerwaltung = value
        End Set
    End Property

    Public Property Versionseigenschaft_Dachtextur() As Boolean
        Get
            Return Not hatVersionsSteuerung() OrElse m_Versionseigenschaft_Dachtextur
        End Get
        Set
            m_Versionseigenschaft_Dachtextur = value
        End Set
    End Property

    Public Property Versionseigenschaft_DachpunkteSchieben() As Boolean
        Get
            Return Not hatVersionsSteuerung() OrElse m_Versionseigenschaft_DachpunkteSchieben
        End Get
        Set
            m_Versionseigenschaft_DachpunkteSchieben = value
        End Set
    End Property

    Public Property Versionseigenschaft_AuslegungAlternativen() As Boolean
        Get
            Return Not hatVersionsSteuerung() OrElse m_Versionseigenschaft_AuslegungAlternativen
        End Get
        Set
            m_Versionseigenschaft_AuslegungAlternativen = value
        End Set
    End Property

    Public Property Versionseigenschaft_Ertragsprognose() As Boolean
        Get
            Return Not hatVersionsSteuerung() OrElse m_Versionseigenschaft_Ertragsprognose
        End Get
        Set
            m_Versionseigenschaft_Ertragsprognose = value
        End Set
    End Property

    Public Property Versionseigenschaft_Ertragsminderung() As Boolean
        Get
            Return Not hatVersionsSteuerung() OrElse m_Versionseigenschaft_Ertragsminderung
        End Get
        Set
            m_Versionseigenschaft_Ertragsminderung = value
        End Set
    End Property

    Public Property Versionseigenschaft_ACAnschlussplan() As Boolean
        Get
            Return Not hatVersionsSteuerung() OrElse m_Versionseigenschaft_ACAnschlussplan
        End Get
        Set
            m_Versionseigenschaft_ACAnschlussplan = value
        End Set
    End Property

    Public Property Versionseigenschaft_Anwenderdaten() As Boolean
        Get
            Return Not hatVersionsSteuerung() OrElse m_Versionseigenschaft_Anwenderdaten
        End Get
        Set
            m_Versionseigenschaft_Anwenderdaten = value
        End Set
    End Property

    Public Property Versionseigenschaft_AnwenderdatenLogo() As Boolean
        Get
            Return Not hatVersionsSteuerung() OrElse m_Versionseigenschaft_AnwenderdatenLogo
        End Get
        Set
            m_Versionseigenschaft_AnwenderdatenLogo = value
        End Set
    End Property

    ''' <summary>
    ''' The Zusatzmodul properties use the same gate-then-field pattern as the Versionseigenschaft
    ''' ones but are set only through their own setters.
    ''' </summary>
    Public Property Zusatzmodul_EinheitenUmstellung() As Boolean
        Get
            Return Not hatVersionsSteuerung() OrElse m_Zusatzmodul_EinheitenUmstellung
        End Get
        Set
            m_Zusatzmodul_EinheitenUmstellung = value
        End Set
    End Property

    Public Property Zusatzmodul_EigeneSeiten() As Boolean
        Get
            Return Not hatVersionsSteuerung() OrElse m_Zusatzmodul_EigeneSeiten
        End Get
        Set
            m_Zusatzmodul_EigeneSeiten = value
        End Set
    End Property

    Public Property Zusatzmodul_MehrereDaecher() As Boolean
        Get
            Return Not hatVersionsSteuerung() OrElse m_Zusatzmodul_MehrereDaecher
        End Get
        Set
            m_Zusatzmodul_MehrereDaecher = value
        End Set
    End Property

    Public Property Zusatzmodul_Wirtschaftlichkeit() As Boolean
        Get
            Return Not hatVersionsSteuerung() OrElse m_Zusatzmodul_Wirtschaftlichkeit
        End Get
        Set
            m_Zusatzmodul_Wirtschaftlichkeit = value
        End Set
    End Property

    ''' <summary>
    ''' This flag and Zusatzmodul_Wirtschaftlichkeit_EigeneKredit are stored independently of
    ''' Zusatzmodul_Wirtschaftlichkeit. Turning that one off does not clear these two, so a caller
    ''' that needs them to depend on it has to check both properties.
    ''' </summary>
    Public Property Zusatzmodul_Wirtschaftlichkeit_SharpKredit() As Boolean
        Get
            Return Not hatVersionsSteuerung() OrElse m_Zusatzmodul_Wirtschaftlichkeit_SharpKredit
        End Get
        Set
            m_Zusatzmodul_Wirtschaftlichkeit_SharpKredit = value
        End Set
    End Property

    Public Property Zusatzmodul_Wirtschaftlichkeit_EigeneKredit() As Boolean
        Get
            ' This follows the same rule as the other getters: it returns True unless
            ' hatVersionsSteuerung returns True, and in that case it returns the stored field,
            ' which is True until its setter is called.
            Return Not hatVersionsSteuerung() OrElse m_Zusatzmodul_Wirtschaftlichkeit_EigeneKredit
        End Get
        Set
            m_Zusatzmodul_Wirtschaftlichkeit_EigeneKredit = value
        End Set
    End Property
End Module
