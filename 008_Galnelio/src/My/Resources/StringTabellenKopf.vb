' Provides the column-header entries of the result tables for the storage alternatives, read from
' the StringTabellenKopf resource file by a private resource manager. Each property returns the
' stored entry for the key equal to its own name and passes no culture, so the current UI culture
' and its fallback chain decide which value comes back. The module caches nothing beyond the
' manager itself. Adding a column needs both a resx entry and a matching property.
Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Spaltenköpfe der Ergebnistabellen (Speicheralternativen) aus StringTabellenKopf.resx; jeder
    ''' Eintrag ist der Textschlüssel der Spalte.
    ''' </summary>
    Friend Module StringTabellenKopf

        ''' <summary>
        ''' Created on first use of the module and shared by all properties. The manager caches each
        ''' culture's resource set after its first load, so repeated header reads do not reload the
        ''' file.
        ''' </summary>
        Private ReadOnly m_ResourceManager As New Global.System.Resources.ResourceManager("My.Resources.StringTabellenKopf", GetType(StringTabellenKopf).Assembly)

        Friend ReadOnly Property NummerGridColumn() As String
            Get
                ' A key absent from the resource set gives Nothing, which goes back to the caller
                ' unchecked.
                Return m_ResourceManager.GetString("NummerGridColumn")
            End Get
        End Property

        Friend ReadOnly Property Akku() As String
            Get
                Return m_ResourceManager.GetString("Akku")
            End Get
        End Property

        Friend ReadOnly Property Wechselrichter() As String
            Get
                Return m_ResourceManager.GetString("Wechselrichter")
            End Get
        End Property

        Friend ReadOnly Property Leistung() As String
            Get
                Return m_ResourceManager.GetString("Leistung")
            End Get
        End Property

        ''' <summary>
        ''' Modul1, Modul2 and Modul3 are three separate keys; the digits belong to the key names
        ''' and are not computed from an index.
        ''' </summary>
        Friend ReadOnly Property Modul1() As String
            Get
                Return m_ResourceManager.GetString("Modul1")
            End Get
        End Property

        Friend ReadOnly Property Modul2() As String
            Get
                Return m_ResourceManager.GetString("Modul2")
            End Get
        End Property

        Friend ReadOnly Property CO2Einsparung() As String
            Get
                Return m_ResourceManager.GetString("CO2Einsparung")
            End Get
        End Property

        Friend ReadOnly Property Modul3() As String
            Get
                Return m_ResourceManager.GetString("Modul3")
            End Get
        End Property

        Friend ReadOnly Property Komponenten() As String
            Get
                Return m_ResourceManager.GetString("Komponenten")
            End Get
        End Property

        Friend ReadOnly Property Kosten() As String
            Get
                Return m_ResourceManager.GetString("Kosten")
            End Get
        End Property

        Friend ReadOnly Property Betriebskosten() As String
            Get
                Return m_ResourceManager.GetString("Betriebskosten")
            End Get
        End Property

        Friend ReadOnly Property Wartungskosten() As String
            Get
                Return m_ResourceManager.GetString("Wartungskosten")
            End Get
        End Property

        Friend ReadOnly Property PR() As String
            Get
                Return m_ResourceManager.GetString("PR")
            End Get
        End Property

        Friend ReadOnly Property ModuleProWR() As String
            Get
                Return m_ResourceManager.GetString("ModuleProWR")
            End Get
        End Property

        Friend ReadOnly Property Gesamtertrag() As String
            Get
                Return m_ResourceManager.GetString("Gesamtertrag")
            End Get
        End Property

        ''' <summary>
        ''' The key is used exactly as written, and the lookup is case-sensitive by default, so the
        ''' resx entry must match this spelling.
        ''' </summary>
        Friend ReadOnly Property Entfernungstufe() As String
            Get
                Return m_ResourceManager.GetString("Entfernungstufe")
            End Get
        End Property

        Friend ReadOnly Property Eigenverbrauchsquote() As String
            Get
                Return m_ResourceManager.GetString("Eigenverbrauchsquote")
            End Get
        End Property

        Friend ReadOnly Property Autarkie() As String
            Get
                Return m_ResourceManager.GetString("Autarkie")
            End Get
        End Property

    End Module

End Namespace
