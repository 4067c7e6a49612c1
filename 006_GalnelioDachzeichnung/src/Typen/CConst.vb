''' <summary>
''' Texte der Kontextmenues der Dachzeichnung, aus der eingestellten Sprache gelesen.
''' </summary>
Public Module CConst
    ''' <summary>Ein Menueeintrag mit dem Text "-" wird als Trennlinie gezeigt.</summary>
    Public Const MenuSeparator As String = "-"

    ''' <summary>
    ''' Each property calls Sprache.getText on every read and caches nothing here. The lookup key is
    ''' the property's own name as a literal, so renaming the property does not rename the key. The
    ''' key string must match an entry in the language texts exactly.
    ''' </summary>
    Public ReadOnly Property cmZoom As String
        Get
            Return Galnelio.Sprache.Sprache.getText("cmZoom")
        End Get
    End Property
    Public ReadOnly Property cmZoomFit As String
        Get
            Return Galnelio.Sprache.Sprache.getText("cmZoomFit")
        End Get
    End Property
    Public ReadOnly Property cmZoomIn As String
        Get
            Return Galnelio.Sprache.Sprache.getText("cmZoomIn")
        End Get
    End Property
    Public ReadOnly Property cmZoomOut As String
        Get
            Return Galnelio.Sprache.Sprache.getText("cmZoomOut")
        End Get
    End Property
    ''' <summary>
    ''' The m_ prefix is part of the lookup key itself, so these three ballast entries must be
    ''' stored under exactly these names, prefix included.
    ''' </summary>
    Public ReadOnly Property m_BallastItemText As String
        Get
            Return Galnelio.Sprache.Sprache.getText("m_BallastItemText")
        End Get
    End Property
    Public ReadOnly Property m_BallastErhoehenItemText As String
        Get
            Return Galnelio.Sprache.Sprache.getText("m_BallastErhoehenItemText")
        End Get
    End Property
    Public ReadOnly Property m_BallastVerringernItemText As String
        Get
            Return Galnelio.Sprache.Sprache.getText("m_BallastVerringernItemText")
        End Get
    End Property
    ''' <summary>
    ''' The four rail-extension texts differ only by Sparren or Pfetten and by Naechsten or Lasten.
    ''' A new variant needs both a property and a key string written the same way.
    ''' </summary>
    Public ReadOnly Property schienenBisNaechstenSparrenVerlaengern As String
        Get
            Return Galnelio.Sprache.Sprache.getText("schienenBisNaechstenSparrenVerlaengern")
        End Get
    End Property
    Public ReadOnly Property schienenBisLastenSparrenVerlaengern As String
        Get
            Return Galnelio.Sprache.Sprache.getText("schienenBisLastenSparrenVerlaengern")
        End Get
    End Property
    Public ReadOnly Property schienenBisNaechstenPfettenVerlaengern As String
        Get
            Return Galnelio.Sprache.Sprache.getText("schienenBisNaechstenPfettenVerlaengern")
        End Get
    End Property
    Public ReadOnly Property schienenBisLastenPfettenVerlaengern As String
        Get
            Return Galnelio.Sprache.Sprache.getText("schienenBisLastenPfettenVerlaengern")
        End Get
    End Property
End Module
