' Provides the yearly text templates for 2013 to 2017 as read-only properties. Each getter asks
' the shared resource manager for the key equal to its own name, using the module's
' resourceCulture. Nothing is cached, so every access reads the resource again.
Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Vorlagen der Verbrauchslastgänge (Importformat von LastgangImport), je Jahr.
    ''' </summary>
    Partial Friend Module Resources

        Friend ReadOnly Property daten_lastprofil2013() As String
            Get
                ' A key that is absent from the resource set and its fallback chain gives Nothing,
                ' which goes straight back to the caller; the later years behave the same way.
                Return ResourceManager.GetString("daten_lastprofil2013", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property daten_lastprofil2014() As String
            Get
                Return ResourceManager.GetString("daten_lastprofil2014", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property daten_lastprofil2015() As String
            Get
                Return ResourceManager.GetString("daten_lastprofil2015", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property daten_lastprofil2016() As String
            Get
                Return ResourceManager.GetString("daten_lastprofil2016", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property daten_lastprofil2017() As String
            Get
                Return ResourceManager.GetString("daten_lastprofil2017", resourceCulture)
            End Get
        End Property

    End Module

End Namespace
