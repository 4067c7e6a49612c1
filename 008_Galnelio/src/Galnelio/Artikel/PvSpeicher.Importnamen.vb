' Maps the storage values onto the names the storage import sets. Most properties here forward to
' members declared elsewhere in the class, so an imported value and the value the rest of the
' class works with are one and the same. Eleven values live only in the m_ fields of this file,
' and they move together through three private routines: kopiereImportwerte takes them from
' another storage, leseImportwert fills them from one XML element per call, and
' schreibeImportwerte writes them out as one element each. Reading goes by element name, so the
' order in which they are written does not matter when reading them back.
Imports System.Xml

Namespace Galnelio.Artikel

    ''' <summary>
    ''' Die Werte des PV-Speichers unter den Namen, die der Speicherimport (ModPVscout.4) setzt.
    ''' </summary>
    Partial Public Class PvSpeicher
        ''' <summary>
        ''' Defaults for a new storage are empty texts, zeros and False. An element missing from the
        ''' XML leaves its default in place, because leseImportwert assigns a field only when it
        ''' meets that field's element name.
        ''' </summary>
        Private m_Typbezeichnung As String = String.Empty
        Private m_Wirkungsgrad As Double = 0
        Private m_Entladetiefe As Double = 0
        Private m_Nennspannung As Double = 0
        Private m_Entladespannung As Double = 0
        Private m_Gewicht As Double = 0
        Private m_Aussenaufstellung As Boolean = False
        Private m_Wandmontage As Boolean = False
        Private m_Preisgruppe As Integer = 0
        Private m_Datenblatt As String = String.Empty
        Private m_Auslaufmodell As Boolean = False

        ''' <summary>Name des Speichers in den Sprachen (die erste Beschreibung).</summary>
        Public Property Artikelname As Galnelio.Datentypen.ArtikelText
            Get
                ' Artikelname and Beschreibung1 are two names for one value, so setting either one
                ' changes what the other returns.
                Return Beschreibung1
            End Get
            Set(value As Galnelio.Datentypen.ArtikelText)
                Beschreibung1 = value
            End Set
        End Property

        ''' <summary>Beschreibung in den Sprachen (die zweite Beschreibung).</summary>
        Public Property Beschreibung As Galnelio.Datentypen.ArtikelText
            Get
                Return Beschreibung2
            End Get
            Set(value As Galnelio.Datentypen.ArtikelText)
                Beschreibung2 = value
            End Set
        End Property

        ''' <summary>Kapazität in Wh.</summary>
        Public Property Speicherkapazität As Double Implements Galnelio.Interface.Elektrik.IPvSpeicher.Size
            Get
                ' Through the interface this is IPvSpeicher.Size, so code that only knows the
                ' interface reads and writes Energiespeicher under that name.
                Return Energiespeicher
            End Get
            Set(value As Double)
                Energiespeicher = value
            End Set
        End Property

        ''' <summary>Nutzbare Kapazität in Wh; Double.MinValue: keine Angabe im Import.</summary>
        Public Property NutzbareKapazität As Double Implements Galnelio.Interface.Elektrik.IPvSpeicher.SizeNutzbar
            Get
                ' Implements IPvSpeicher.SizeNutzbar and passes the value through unchanged, the
                ' Double.MinValue marker included. Nothing here replaces the marker, so a reader
                ' of the interface has to test for it before calculating with the value.
                Return Nutzkapazitaet
            End Get
            Set(value As Double)
                Nutzkapazitaet = value
            End Set
        End Property

        ''' <summary>Nennladeleistung in W; Double.MinValue: keine Angabe im Import.</summary>
        Public Property Ladeleistung As Double
            Get
                ' The Double.MinValue marker also reaches Nennladeleistung unchanged.
                Return Nennladeleistung
            End Get
            Set(value As Double)
                Nennladeleistung = value
            End Set
        End Property

        ''' <summary>Garantie in Jahren.</summary>
        Public Property Garantiejahre As Integer
            Get
                ' Garantiejahre, Notstromfaehig, Batterietechnologie, Modular, AnzahlModule and
                ' Gefoerdert all follow this pattern: no check and no conversion, the value goes
                ' straight to the member named in the getter.
                Return Garantie
            End Get
            Set(value As Integer)
                Garantie = value
            End Set
        End Property

        ''' <summary>Ob der Speicher Ersatzstrom (Notstrom) liefert.</summary>
        Public Property Notstromfaehig As Boolean
            Get
                Return Ersatzstrom
            End Get
            Set(value As Boolean)
                Ersatzstrom = value
            End Set
        End Property

        ''' <summary>Zellchemie bzw. Bauart der Batterie.</summary>
        Public Property Batterietechnologie As String
            Get
                Return Batterietyp
            End Get
            Set(value As String)
                Batterietyp = value
            End Set
        End Property

        ''' <summary>Ob der Speicher aus Modulen besteht und erweitert werden kann.</summary>
        Public Property Modular As Boolean
            Get
                Return Erweiterbar
            End Get
            Set(value As Boolean)
                Erweiterbar = value
            End Set
        End Property

        ''' <summary>Anzahl der Batteriemodule.</summary>
        Public Property AnzahlModule As Integer
            Get
                Return AnzahlBatteriemodule
            End Get
            Set(value As Integer)
                AnzahlBatteriemodule = value
            End Set
        End Property

        ''' <summary>Ob der Speicher gefördert (förderfähig) ist.</summary>
        Public Property Gefoerdert As Boolean
            Get
                Return Foerderfaehig
            End Get
            Set(value As Boolean)
                Foerderfaehig = value
            End Set
        End Property

        ''' <summary>Anzahl der Vollzyklen.</summary>
        Public Property Vollzyklen As Double
            Get
                Return Zyklen
            End Get
            Set(value As Double)
                ' Zyklen takes a whole number. CInt rounds to the nearest integer and sends halves
                ' to the even one, so 2500.6 becomes 2501 and 2500.5 becomes 2500, and reading
                ' back gives the rounded value rather than the one set. A value outside the
                ' Integer range makes CInt throw OverflowException.
                Zyklen = CInt(value)
            End Set
        End Property

        ''' <summary>Typenbezeichnung des Herstellers.</summary>
        Public Property Typbezeichnung As String
            Get
                Return m_Typbezeichnung
            End Get
            Set(value As String)
                m_Typbezeichnung = value
            End Set
        End Property

        ''' <summary>Wirkungsgrad als Anteil (0,95 = 95 %).</summary>
        Public Property Wirkungsgrad As Double Implements Galnelio.Interface.Elektrik.IPvSpeicher.Wirkungsgrad
            Get
                ' Implements IPvSpeicher.Wirkungsgrad. Unlike the forwarding properties above, the
                ' value is held in m_Wirkungsgrad of this file and travels through the three
                ' import routines below.
                Return m_Wirkungsgrad
            End Get
            Set(value As Double)
                m_Wirkungsgrad = value
            End Set
        End Property

        ''' <summary>Entladetiefe als Anteil (0,9 = 90 %).</summary>
        Public Property Entladetiefe As Double Implements Galnelio.Interface.Elektrik.IPvSpeicher.Entladetiefe
            Get
                Return m_Entladetiefe
            End Get
            Set(value As Double)
                m_Entladetiefe = value
            End Set
        End Property

        ''' <summary>Nennspannung in V.</summary>
        Public Property Nennspannung As Double
            Get
                Return m_Nennspannung
            End Get
            Set(value As Double)
                m_Nennspannung = value
            End Set
        End Property

        ''' <summary>Entladeschlussspannung in V.</summary>
        Public Property Entladespannung As Double
            Get
                Return m_Entladespannung
            End Get
            Set(value As Double)
                m_Entladespannung = value
            End Set
        End Property

        ''' <summary>Gewicht in kg.</summary>
        Public Property Gewicht As Double
            Get
                Return m_Gewicht
            End Get
            Set(value As Double)
                m_Gewicht = value
            End Set
        End Property

        ''' <summary>Ob der Speicher im Freien stehen darf.</summary>
        Public Property Aussenaufstellung As Boolean
            Get
                Return m_Aussenaufstellung
            End Get
            Set(value As Boolean)
                m_Aussenaufstellung = value
            End Set
        End Property

        ''' <summary>Ob der Speicher an die Wand montiert werden kann.</summary>
        Public Property Wandmontage As Boolean
            Get
                Return m_Wandmontage
            End Get
            Set(value As Boolean)
                m_Wandmontage = value
            End Set
        End Property

        ''' <summary>Preisgruppe; Integer.MinValue: keine Angabe im Import.</summary>
        Public Property Preisgruppe As Integer
            Get
                Return m_Preisgruppe
            End Get
            Set(value As Integer)
                m_Preisgruppe = value
            End Set
        End Property

        ''' <summary>Verweis auf das Datenblatt.</summary>
        Public Property Datenblatt As String
            Get
                Return m_Datenblatt
            End Get
            Set(value As String)
                m_Datenblatt = value
            End Set
        End Property

        ''' <summary>Ob der Speicher ein Auslaufmodell ist.</summary>
        Public Property Auslaufmodell As Boolean
            Get
                Return m_Auslaufmodell
            End Get
            Set(value As Boolean)
                m_Auslaufmodell = value
            End Set
        End Property

        ''' <summary>Bezeichnung des Speichers (sein Name).</summary>
        Public Property Bezeichnung As String Implements Galnelio.Interface.Elektrik.IPvSpeicher.Bezeichnung
            Get
                ' Bezeichnung and Name are one value: IPvSpeicher.Bezeichnung reads and writes
                ' Name, and setBezeichnung in the simulation part also goes through this setter.
                Return Name
            End Get
            Set(value As String)
                Name = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the same value as Bezeichnung but has no setter counterpart.
        ''' </summary>
        Public Function getName() As String
            Return Name
        End Function

        ''' <summary>Kopiert die Werte, die nur unter den Importnamen stehen.</summary>
        Private Sub kopiereImportwerte(ByVal p_PvSpeicher As PvSpeicher)
            ' Only the eleven m_ fields are copied here. The forwarding properties above keep
            ' their values in other members, so a full copy of a storage needs those taken over
            ' separately.
            m_Typbezeichnung = p_PvSpeicher.m_Typbezeichnung
            m_Wirkungsgrad = p_PvSpeicher.m_Wirkungsgrad
            m_Entladetiefe = p_PvSpeicher.m_Entladetiefe
            m_Nennspannung = p_PvSpeicher.m_Nennspannung
            m_Entladespannung = p_PvSpeicher.m_Entladespannung
            m_Gewicht = p_PvSpeicher.m_Gewicht
            m_Aussenaufstellung = p_PvSpeicher.m_Aussenaufstellung
            m_Wandmontage = p_PvSpeicher.m_Wandmontage
            m_Preisgruppe = p_PvSpeicher.m_Preisgruppe
            m_Datenblatt = p_PvSpeicher.m_Datenblatt
            m_Auslaufmodell = p_PvSpeicher.m_Auslaufmodell
        End Sub

        ''' <summary>Liest ein Element der Importwerte; False, wenn es keines ist.</summary>
        Private Function leseImportwert(ByVal p_reader As XmlReader) As Boolean
            ' Matches on LocalName, so a namespace prefix does not change which case is taken.
            ' Each handled case consumes the whole element with ReadElementString, which leaves
            ' the reader on the node after the end tag and throws if the element has child
            ' elements.
            Select Case p_reader.LocalName
                Case "Typbezeichnung" : m_Typbezeichnung = p_reader.ReadElementString()
                ' The five numeric values go through XMLStringToDouble with 0 as its second
                ' argument. The text is read out first, so the element is consumed whatever the
                ' conversion then does.
                Case "Wirkungsgrad" : m_Wirkungsgrad = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "Entladetiefe" : m_Entladetiefe = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "Nennspannung" : m_Nennspannung = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "Entladespannung" : m_Entladespannung = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case "Gewicht" : m_Gewicht = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                ' XmlConvert.ToBoolean accepts true, false, 1 and 0 after trimming white space. It
                ' throws FormatException for anything else, an empty element included.
                Case "Aussenaufstellung" : m_Aussenaufstellung = XmlConvert.ToBoolean(p_reader.ReadElementString())
                Case "Wandmontage" : m_Wandmontage = XmlConvert.ToBoolean(p_reader.ReadElementString())
                ' Preisgruppe goes through XMLStringToInt32 with 0 as its second argument. Its
                ' Integer.MinValue marker is written by schreibeImportwerte as -2147483648.
                Case "Preisgruppe" : m_Preisgruppe = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                Case "Datenblatt" : m_Datenblatt = p_reader.ReadElementString()
                Case "Auslaufmodell" : m_Auslaufmodell = XmlConvert.ToBoolean(p_reader.ReadElementString())
                Case Else
                    ' An unknown name is left unread, with the reader still on the element, so the
                    ' caller can pass it to another handler.
                    Return False
            End Select
            ' True tells the caller that this routine consumed the element.
            Return True
        End Function

        ''' <summary>
        ''' Writes the eleven values as sibling elements inside whatever element the writer has
        ''' open, in the order leseImportwert lists them. Numbers and Booleans go through
        ''' XmlConvert, so their text does not depend on the culture, for example 0.95 with a point
        ''' and true in lower case.
        ''' </summary>
        Private Sub schreibeImportwerte(ByVal p_writer As XmlWriter)
            p_writer.WriteElementString("Typbezeichnung", m_Typbezeichnung)
            p_writer.WriteElementString("Wirkungsgrad", XmlConvert.ToString(m_Wirkungsgrad))
            p_writer.WriteElementString("Entladetiefe", XmlConvert.ToString(m_Entladetiefe))
            p_writer.WriteElementString("Nennspannung", XmlConvert.ToString(m_Nennspannung))
            p_writer.WriteElementString("Entladespannung", XmlConvert.ToString(m_Entladespannung))
            p_writer.WriteElementString("Gewicht", XmlConvert.ToString(m_Gewicht))
            p_writer.WriteElementString("Aussenaufstellung", XmlConvert.ToString(m_Aussenaufstellung))
            p_writer.WriteElementString("Wandmontage", XmlConvert.ToString(m_Wandmontage))
            p_writer.WriteElementString("Preisgruppe", XmlConvert.ToString(m_Preisgruppe))
            p_writer.WriteElementString("Datenblatt", m_Datenblatt)
            p_writer.WriteElementString("Auslaufmodell", XmlConvert.ToString(m_Auslaufmodell))
        End Sub

    End Class

End Namespace
