' Exposes each printable page of the project as a Boolean property, so callers can switch pages on
' and off by name. The choice itself goes through getAuswahlAusdruck and setAuswahlAusdruck. Each
' property in this part maps to the one member of DruckAuswahl.enumWasIstZuDrucken that bears its
' own name, and keeps no field here. Whatever those two methods do with defaults applies
' unchanged. The eighteen properties cover general pages, two parts-list variants, seven
' roof-drawing flags and four economics reports.
Partial Public Class Projekt

    ' Die Druckauswahl des Projekts je Seite, wie ReadXml sie aus den Elementen Drucke... liest;
    ' gehalten in DruckAuswahl (getAuswahlAusdruck/setAuswahlAusdruck).

    Public Property DruckeZusammenfassung() As Boolean
        Get
            ' Getter and setter must name the same enum member; if they drifted apart, a value set
            ' here would be read back from a different page.
            Return getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeZusammenfassung)
        End Get
        Set(ByVal value As Boolean)
            setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeZusammenfassung, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for the Bundesnetzagentur application page. Like every property here, it adds no check
    ''' of its own before passing the value on.
    ''' </summary>
    Public Property DruckeAntragBundesnetzagentur() As Boolean
        Get
            Return getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeAntragBundesnetzagentur)
        End Get
        Set(ByVal value As Boolean)
            setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeAntragBundesnetzagentur, value)
        End Set
    End Property

    ''' <summary>
    ''' The property and the enum member are spelled alike, so renaming the member makes this line
    ''' fail to compile instead of silently pointing at another page.
    ''' </summary>
    Public Property DruckeDCSchaltPlan() As Boolean
        Get
            Return getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDCSchaltPlan)
        End Get
        Set(ByVal value As Boolean)
            setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDCSchaltPlan, value)
        End Set
    End Property

    ''' <summary>
    ''' Calls getAuswahlAusdruck on every read and keeps no copy in this class.
    ''' </summary>
    Public Property DruckeAuslegungInfo() As Boolean
        Get
            Return getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeAuslegungInfo)
        End Get
        Set(ByVal value As Boolean)
            setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeAuslegungInfo, value)
        End Set
    End Property

    ''' <summary>
    ''' Parts list without prices, kept as a separate enum member from the priced variant below, so
    ''' the two are passed on independently.
    ''' </summary>
    Public Property DruckeStuecklisteMaterialliste() As Boolean
        Get
            Return getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMaterialliste)
        End Get
        Set(ByVal value As Boolean)
            setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMaterialliste, value)
        End Set
    End Property

    ''' <summary>
    ''' Parts list with prices; its setter passes only this member and does not touch
    ''' DruckeStuecklisteMaterialliste.
    ''' </summary>
    Public Property DruckeStuecklisteMateriallisteMitPreise() As Boolean
        Get
            Return getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMateriallisteMitPreise)
        End Get
        Set(ByVal value As Boolean)
            setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMateriallisteMitPreise, value)
        End Set
    End Property

    ''' <summary>
    ''' First of the seven roof-drawing flags in this part: the drawing with its string wiring.
    ''' </summary>
    Public Property DruckeDachzeichnungStrangverschaltung() As Boolean
        Get
            Return getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungStrangverschaltung)
        End Get
        Set(ByVal value As Boolean)
            setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungStrangverschaltung, value)
        End Set
    End Property

    ''' <summary>
    ''' The yield-reduction page sits among the drawing flags in the source, which has no effect on
    ''' the mapping, since each property names its member explicitly.
    ''' </summary>
    Public Property DruckeErtragsminderung() As Boolean
        Get
            Return getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeErtragsminderung)
        End Get
        Set(ByVal value As Boolean)
            setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeErtragsminderung, value)
        End Set
    End Property

    ''' <summary>
    ''' Roof drawing of the PV generator; none of the drawing setters writes any member other than
    ''' its own.
    ''' </summary>
    Public Property DruckeDachzeichnungPVGenerator() As Boolean
        Get
            Return getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungPVGenerator)
        End Get
        Set(ByVal value As Boolean)
            setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungPVGenerator, value)
        End Set
    End Property

    ''' <summary>
    ''' Shading drawing; a False here is passed to setAuswahlAusdruck for this member only.
    ''' </summary>
    Public Property DruckeDachzeichnungVerschattung() As Boolean
        Get
            Return getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungVerschattung)
        End Get
        Set(ByVal value As Boolean)
            setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungVerschattung, value)
        End Set
    End Property

    ''' <summary>
    ''' Flag for the drawing's info blocks, read and written through the same member on both paths.
    ''' </summary>
    Public Property DruckeDachzeichnungInfobloecke() As Boolean
        Get
            Return getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungInfobloecke)
        End Get
        Set(ByVal value As Boolean)
            setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungInfobloecke, value)
        End Set
    End Property

    ''' <summary>
    ''' Drawing of the mounting system, a member separate from the generator drawing above.
    ''' </summary>
    Public Property DruckeDachzeichnungGestellsystem() As Boolean
        Get
            Return getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungGestellsystem)
        End Get
        Set(ByVal value As Boolean)
            setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungGestellsystem, value)
        End Set
    End Property

    ''' <summary>
    ''' Inner dimensioning is its own member, separate from the outer dimensioning below, so each is
    ''' selected on its own.
    ''' </summary>
    Public Property DruckeDachzeichnungBemassungInnen() As Boolean
        Get
            Return getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungInnen)
        End Get
        Set(ByVal value As Boolean)
            setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungInnen, value)
        End Set
    End Property

    ''' <summary>
    ''' Outer dimensioning; the last of the seven drawing flags here.
    ''' </summary>
    Public Property DruckeDachzeichnungBemassungAussen() As Boolean
        Get
            Return getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungAussen)
        End Get
        Set(ByVal value As Boolean)
            setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungAussen, value)
        End Set
    End Property

    ''' <summary>
    ''' First of the four economics reports; the name keeps the spelling Liqiditaetsplan of its enum
    ''' member, so the two must stay in step.
    ''' </summary>
    Public Property DruckeWirtschaftlichkeitLiqiditaetsplan() As Boolean
        Get
            Return getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitLiqiditaetsplan)
        End Get
        Set(ByVal value As Boolean)
            setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitLiqiditaetsplan, value)
        End Set
    End Property

    ''' <summary>
    ''' Financing plan report, passed on under its own member like the liquidity plan above.
    ''' </summary>
    Public Property DruckeWirtschaftlichkeitFinanzplan() As Boolean
        Get
            Return getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitFinanzplan)
        End Get
        Set(ByVal value As Boolean)
            setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitFinanzplan, value)
        End Set
    End Property

    ''' <summary>
    ''' Profit plan report; the property name matches its enum member exactly.
    ''' </summary>
    Public Property DruckeWirtschaftlichkeitErfolgsplan() As Boolean
        Get
            Return getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitErfolgsplan)
        End Get
        Set(ByVal value As Boolean)
            setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitErfolgsplan, value)
        End Set
    End Property

    ''' <summary>
    ''' Input log of the economics calculation, the last of the four report flags.
    ''' </summary>
    Public Property DruckeWirtschaftlichkeitEingabeprotokoll() As Boolean
        Get
            Return getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitEingabeprotokoll)
        End Get
        Set(ByVal value As Boolean)
            setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitEingabeprotokoll, value)
        End Set
    End Property

End Class
