' Holds a four-level lookup table that maps a combination of roof pitch, module height, wind load
' and snow load to one decimal table value, together with a mode and two cantilever lengths. The
' table comes from the constructor, from semicolon-separated text through einlesen, or from XML
' Wert elements through ReadXMLSelect, and WriteXml writes it back as one Tabellendefinition
' element followed by one Wert element per leaf. getTabellenwert walks the four levels in that
' order and snaps each input to a stored key through findeNaechstgelegenenWert. It returns
' Decimal.MaxValue when any step of the lookup throws. Equals compares only the nested table, not
' the mode or the cantilevers.
Namespace Galnelio.Statik
    Public Class StatikWerteTabelle
        Inherits Galnelio.BasisKlasse

        ''' <summary>
        ''' The XML names below are shared by ReadXMLSelect and WriteXml, so renaming one makes
        ''' previously written XML unreadable for that element or attribute.
        ''' </summary>
        Protected Const c_XML_ELEMENT_TABELLENDEFINITION As String = "Tabellendefinition"
        ''' <summary>Schlüssel der Art im Namen einer Statiktabelle, den die Haken durch ihre Tabelle ersetzen (Schlüssel mit eigenem Namen als Wert).</summary>
        Public Const c_ART_FALTUNGSNACHWEIS As String = "c_ART_FALTUNGSNACHWEIS"
        Protected Const c_XML_ATTRIBUT_MODUS As String = "Modus"
        Protected Const c_XML_ATTRIBUT_KRAGARM1_M As String = "Kragarm1_m"
        Protected Const c_XML_ATTRIBUT_KRAGARM2_M As String = "Kragarm2_m"
        Protected Const c_XML_ELEMENT_TABELLENWERT As String = "Wert"
        Protected Const c_XML_ATTRIBUT_DACHNEIGUNG As String = "Neigung"
        Protected Const c_XML_ATTRIBUT_MODULHOEHE As String = "Modulhoehe"
        Protected Const c_XML_ATTRIBUT_WINDLAST As String = "Windlast"
        Protected Const c_XML_ATTRIBUT_SCHNEELAST As String = "Schneelast"
        Protected Const c_XML_ATTRIBUT_TABELLENWERT As String = "Tabellenwert"

        ''' <summary>
        ''' Nesting order is roof pitch, then module height, then wind load, then snow load, then
        ''' the table value. The parameterless constructor leaves this Nothing until ReadXMLSelect
        ''' meets the first Wert element.
        ''' </summary>
        Private m_Werte As IDictionary(Of Decimal, IDictionary(Of Decimal, IDictionary(Of Decimal, IDictionary(Of Decimal, Decimal))))
        Private m_Modus As EnumModus
        Private m_Kragarm1_m As Decimal
        Private m_Kragarm2_m As Decimal

        ''' <summary>
        ''' enthält die Dachneigung, die Modulhöhe, die Windlast und die auftretende Schneelast. aus welchen dann 
        ''' ein Wert für die erlaubte Stützweite oder die erlaubte Modulanzahl pro Querreihe ermittelt wird
        ''' </summary>
        Public Property Werte() As IDictionary(Of Decimal, IDictionary(Of Decimal, IDictionary(Of Decimal, IDictionary(Of Decimal, Decimal))))
            Get
                ' Returns the stored dictionary itself, so changes made through it by callers
                ' change this table.
                Return m_Werte
            End Get
            Set(ByVal value As IDictionary(Of Decimal, IDictionary(Of Decimal, IDictionary(Of Decimal, IDictionary(Of Decimal, Decimal)))))
                m_Werte = value
            End Set
        End Property

        ''' <summary>
        ''' gibtr den aktuell gewählten Modus (Stützweite oder Modulanzahl pro Querreihe) an.
        ''' </summary>
        Public Property Modus() As EnumModus
            Get
                Return m_Modus
            End Get
            Set(ByVal value As EnumModus)
                m_Modus = value
            End Set
        End Property

        Public Property Kragarm1_m() As Decimal
            Get
                Return m_Kragarm1_m
            End Get
            Set(ByVal value As Decimal)
                m_Kragarm1_m = value
            End Set
        End Property

        Public Property Kragarm2_m() As Decimal
            Get
                Return m_Kragarm2_m
            End Get
            Set(ByVal value As Decimal)
                m_Kragarm2_m = value
            End Set
        End Property

        ''' <summary>
        ''' Hauptkonstruktor, benötigt die Werttabelle als solche, den gewählten Modus, den ersten und zweiten Kragarm
        ''' </summary>
        Public Sub New(ByVal p_Werte As IDictionary(Of Decimal, IDictionary(Of Decimal, IDictionary(Of Decimal, IDictionary(Of Decimal, Decimal)))), ByVal p_Modus As EnumModus, ByVal p_Kragarm1_m As Decimal, ByVal p_Kragarm2_m As Decimal)
            MyBase.New()
            Me.Werte = p_Werte
            Me.Modus = p_Modus
            Me.Kragarm1_m = p_Kragarm1_m
            Me.Kragarm2_m = p_Kragarm2_m
        End Sub

        ''' <summary>
        ''' Konstruktor für die Deserialisierung
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' liest die Werttabelle aus dem CSV-Text (siehe einlesen)
        ''' </summary>
        Public Sub New(ByVal p_Reader As System.IO.StringReader)
            ' Only the table is filled here; Modus and both cantilevers keep their default values.
            MyBase.New()
            Me.Werte = einlesen(p_Reader)
        End Sub

        ''' <summary>
        ''' The first line is a header whose fields from index 3 onward hold the snow-load keys; the
        ''' first three header fields are skipped. Each following line holds roof pitch, module top
        ''' edge and wind load in fields 0 to 2, then one value per header snow load. Numbers use
        ''' en-US format, so the decimal separator is a dot. A cell that fails to parse becomes 0
        ''' without an error.
        ''' </summary>
        Public Function einlesen(ByVal p_Reader As System.IO.StringReader) As IDictionary(Of Decimal, IDictionary(Of Decimal, IDictionary(Of Decimal, IDictionary(Of Decimal, Decimal))))
            Dim n_Werte As New Dictionary(Of Decimal, IDictionary(Of Decimal, IDictionary(Of Decimal, IDictionary(Of Decimal, Decimal))))
            Dim n_Zeile() As String
            Dim n_Spaltenbeschreibung() As Decimal
            Dim n_Culture As New Globalization.CultureInfo("en-US")
            With p_Reader
                Dim n_NumberFormatInfo As Globalization.NumberFormatInfo = n_Culture.NumberFormat
                Dim n_ZeileRoh As String = .ReadLine
                n_Zeile = n_ZeileRoh.Split(New Char() {";"c})
                ' The upper bound Length - 4 yields Length - 3 slots, one per field from index 3,
                ' e.g. header "a;b;c;0.5;1.0;1.5" gives three slots holding 0.5, 1.0 and 1.5. A
                ' header with exactly three fields gives an empty array.
                ReDim n_Spaltenbeschreibung(n_Zeile.Length - 4)
                For n_Spalte As Integer = 3 To n_Zeile.Length - 1
                    Decimal.TryParse(n_Zeile(n_Spalte),
                                     Globalization.NumberStyles.Number,
                                     n_NumberFormatInfo,
                                     n_Spaltenbeschreibung(n_Spalte - 3))
                Next
                Do
                    n_ZeileRoh = .ReadLine
                    ' Reading stops at the end of the text or at the first empty line, so any rows
                    ' after a blank line are ignored.
                    If String.IsNullOrEmpty(n_ZeileRoh) Then Exit Do
                    n_Zeile = n_ZeileRoh.Split(New Char() {";"c})
                    Dim n_Dachneigung As Decimal
                    Decimal.TryParse(n_Zeile(0),
                                     Globalization.NumberStyles.Number,
                                     n_NumberFormatInfo,
                                     n_Dachneigung)
                    ' Rows with the same roof pitch share one inner dictionary, which is created
                    ' when that pitch first appears; the module-height level below works the same
                    ' way.
                    If Not n_Werte.ContainsKey(n_Dachneigung) Then n_Werte.Add(n_Dachneigung, New Dictionary(Of Decimal, IDictionary(Of Decimal, IDictionary(Of Decimal, Decimal))))
                    Dim n_Moduloberkante As Decimal
                    Decimal.TryParse(n_Zeile(1),
                                     Globalization.NumberStyles.Number,
                                     n_NumberFormatInfo,
                                     n_Moduloberkante)
                    Dim n_WWW As IDictionary(Of Decimal, IDictionary(Of Decimal, IDictionary(Of Decimal, Decimal))) = n_Werte(n_Dachneigung)
                    If Not n_WWW.ContainsKey(n_Moduloberkante) Then n_WWW.Add(n_Moduloberkante, New Dictionary(Of Decimal, IDictionary(Of Decimal, Decimal)))
                    Dim n_Windlast As Decimal
                    Decimal.TryParse(n_Zeile(2),
                                     Globalization.NumberStyles.Number,
                                     n_NumberFormatInfo, n_Windlast)
                    Dim n_WW As IDictionary(Of Decimal, IDictionary(Of Decimal, Decimal)) = n_WWW(n_Moduloberkante)
                    ' Unlike the two levels above, this level is added without a check, so each
                    ' combination of pitch, module top edge and wind load may appear in only one
                    ' row; a repeated combination makes Add throw.
                    n_WW.Add(n_Windlast, New Dictionary(Of Decimal, Decimal))
                    Dim n_W As IDictionary(Of Decimal, Decimal) = n_WW(n_Windlast)
                    ' A row must not have more fields than the header, or the index into
                    ' n_Spaltenbeschreibung goes out of range. Two header cells that parse to the
                    ' same number make the second Add throw.
                    For n_Spalte As Integer = 3 To n_Zeile.Length - 1
                        Dim n_Wert As Decimal
                        Decimal.TryParse(n_Zeile(n_Spalte),
                                         Globalization.NumberStyles.Number,
                                         n_NumberFormatInfo,
                                         n_Wert)
                        ' Example: header "x;y;z;0.5;1.0" with row "30;1.2;0.8;2.4;2.1" gives
                        ' Werte(30)(1.2)(0.8) = {0.5 → 2.4, 1.0 → 2.1}.
                        n_W.Add(n_Spaltenbeschreibung(n_Spalte - 3), n_Wert)
                    Next
                Loop
                .Close()
            End With
            Return n_Werte
        End Function

        ''' <summary>
        ''' Each input is replaced by a stored key before it is used to index the next level.
        ''' Example: with pitch keys {10, 20, 30}, an input of 15 uses 20 and an input of 35 uses
        ''' 30. If Werte is Nothing or any level is empty, findeNaechstgelegenenWert returns the
        ''' input unchanged, the indexer throws, and the Catch returns Decimal.MaxValue.
        ''' </summary>
        Public Function getTabellenwert(ByVal p_Dachneigung_Grad As Decimal, ByVal p_Modulhoehe_m As Decimal, ByVal p_MaximalAuftretendeWindlast_kN As Decimal, ByVal p_MaximalAuftretendeSchneelast_kN As Decimal) As Decimal
            Try
                p_Dachneigung_Grad = findeNaechstgelegenenWert(Werte.Keys, p_Dachneigung_Grad)
                ' Decimal.MaxValue is the result that marks "no value", matching the Catch branch;
                ' every successful path overwrites it.
                Dim n_Ergebnis As Decimal = Decimal.MaxValue
                Dim n_WerteModulhoehe As IDictionary(Of Decimal, IDictionary(Of Decimal, IDictionary(Of Decimal, Decimal)))
                Dim n_WerteWindlast As IDictionary(Of Decimal, IDictionary(Of Decimal, Decimal))
                Dim n_WerteSchneelast As IDictionary(Of Decimal, Decimal)
                n_WerteModulhoehe = Werte(p_Dachneigung_Grad)
                p_Modulhoehe_m = findeNaechstgelegenenWert(n_WerteModulhoehe.Keys, p_Modulhoehe_m)
                n_WerteWindlast = n_WerteModulhoehe(p_Modulhoehe_m)
                p_MaximalAuftretendeWindlast_kN = findeNaechstgelegenenWert(n_WerteWindlast.Keys, p_MaximalAuftretendeWindlast_kN)
                n_WerteSchneelast = n_WerteWindlast(p_MaximalAuftretendeWindlast_kN)
                If n_WerteSchneelast.ContainsKey(p_MaximalAuftretendeSchneelast_kN) Then
                    n_Ergebnis = n_WerteSchneelast(p_MaximalAuftretendeSchneelast_kN)
                Else
                    p_MaximalAuftretendeSchneelast_kN = findeNaechstgelegenenWert(n_WerteSchneelast.Keys, p_MaximalAuftretendeSchneelast_kN)
                    n_Ergebnis = n_WerteSchneelast(p_MaximalAuftretendeSchneelast_kN)
                End If
                Return n_Ergebnis
            Catch ex As Exception
                ' Any exception, such as a missing table or a key not found at some level, is
                ' reported only through this sentinel value.
                Return Decimal.MaxValue
            End Try
        End Function

        ''' <summary>
        ''' An exact match is returned unchanged. Otherwise the result is the smallest key strictly
        ''' greater than the searched value, or the largest key if none is greater. Example: keys
        ''' {10, 20}, search 11 gives 20 even though 10 is closer; search 25 gives 20. With no keys,
        ''' the searched value comes back unchanged.
        ''' </summary>
        Private Function findeNaechstgelegenenWert(ByVal p_Schluessel As ICollection(Of Decimal), ByVal p_ZuSuchenderWert As Decimal) As Decimal
            If p_Schluessel.Contains(p_ZuSuchenderWert) Then Return p_ZuSuchenderWert
            ' A bound of Count - 1 gives exactly Count slots; sorting this copy leaves the
            ' dictionary's key collection untouched.
            Dim n_Schluessel(p_Schluessel.Count - 1) As Decimal
            p_Schluessel.CopyTo(n_Schluessel, 0)
            Array.Sort(n_Schluessel)
            For Each n_Wert As Decimal In n_Schluessel
                ' Because keys are unique, the equality with the last element holds only on the
                ' final iteration, which clamps values above the range to the largest key.
                If p_ZuSuchenderWert < n_Wert OrElse n_Wert = n_Schluessel(n_Schluessel.Length - 1) Then
                    p_ZuSuchenderWert = n_Wert
                    Exit For
                End If
            Next
            Return p_ZuSuchenderWert
        End Function

        ''' <summary>
        ''' Tabellendefinition sets the mode and both cantilevers, and Wert adds one leaf to the
        ''' table. Both return True, and any other element goes to the base implementation.
        ''' </summary>
        Public Overrides Function ReadXMLSelect(ByVal reader As System.Xml.XmlReader) As Boolean
            Select Case reader.LocalName
                Case c_XML_ELEMENT_TABELLENDEFINITION
                    ' The attribute is read as an integer and parsed back into the enum;
                    ' Enum.Parse accepts a numeric string even when no enum member has that value.
                    Modus = CType([Enum].Parse(GetType(EnumModus), CStr(Xml.XmlConvert.ToInt32(reader.GetAttribute(c_XML_ATTRIBUT_MODUS)))), EnumModus)
                    Kragarm1_m = Xml.XmlConvert.ToDecimal(reader.GetAttribute(c_XML_ATTRIBUT_KRAGARM1_M))
                    Kragarm2_m = Xml.XmlConvert.ToDecimal(reader.GetAttribute(c_XML_ATTRIBUT_KRAGARM2_M))
                    ' Moves the reader past the Tabellendefinition element; the Wert branch
                    ' advances instead through ReadElementString.
                    reader.Read()
                Case c_XML_ELEMENT_TABELLENWERT
                    ' The table is created on the first Wert element, so XML holding only a
                    ' Tabellendefinition leaves Werte Nothing.
                    If Werte Is Nothing Then
                        Werte = New Dictionary(Of Decimal, IDictionary(Of Decimal, IDictionary(Of Decimal, IDictionary(Of Decimal, Decimal))))
                    End If
                    ' All attributes are read before ReadElementString, which consumes the element
                    ' and moves the reader past its end tag.
                    Dim n_Dachneigung As Decimal = Xml.XmlConvert.ToDecimal(reader.GetAttribute(c_XML_ATTRIBUT_DACHNEIGUNG))
                    Dim n_Modulhoehe As Decimal = Xml.XmlConvert.ToDecimal(reader.GetAttribute(c_XML_ATTRIBUT_MODULHOEHE))
                    Dim n_Windlast As Decimal = Xml.XmlConvert.ToDecimal(reader.GetAttribute(c_XML_ATTRIBUT_WINDLAST))
                    Dim n_Schneelast As Decimal = Xml.XmlConvert.ToDecimal(reader.GetAttribute(c_XML_ATTRIBUT_SCHNEELAST))
                    Dim n_Tabellenwert As Decimal = Xml.XmlConvert.ToDecimal(reader.ReadElementString())
                    If Not Werte.ContainsKey(n_Dachneigung) Then
                        Werte.Add(n_Dachneigung, New Dictionary(Of Decimal, IDictionary(Of Decimal, IDictionary(Of Decimal, Decimal))))
                    End If
                    Dim n_WerteModulhöhe As IDictionary(Of Decimal, IDictionary(Of Decimal, IDictionary(Of Decimal, Decimal))) = Werte.Item(n_Dachneigung)
                    If Not n_WerteModulhöhe.ContainsKey(n_Modulhoehe) Then
                        n_WerteModulhöhe.Add(n_Modulhoehe, New Dictionary(Of Decimal, IDictionary(Of Decimal, Decimal)))
                    End If
                    Dim n_WerteWindlast As IDictionary(Of Decimal, IDictionary(Of Decimal, Decimal)) = Werte.Item(n_Dachneigung).Item(n_Modulhoehe)
                    If Not n_WerteWindlast.ContainsKey(n_Windlast) Then
                        n_WerteWindlast.Add(n_Windlast, New Dictionary(Of Decimal, Decimal))
                    End If
                    Dim n_WerteSchneelast As IDictionary(Of Decimal, Decimal) = n_WerteWindlast.Item(n_Windlast)
                    ' A repeated combination keeps the first value and silently drops later ones,
                    ' whereas einlesen throws on a repeated row.
                    If Not n_WerteSchneelast.ContainsKey(n_Schneelast) Then
                        n_WerteSchneelast.Add(n_Schneelast, n_Tabellenwert)
                    End If
                Case Else
                    Return MyBase.ReadXMLSelect(reader)
            End Select
            Return True
        End Function

        ''' <summary>
        ''' With no table nothing is written, not even the Tabellendefinition, so the mode and
        ''' cantilevers of such an instance are lost on a round trip.
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
            If Not Me.Werte Is Nothing Then
                With writer
                    .WriteStartElement(c_XML_ELEMENT_TABELLENDEFINITION)
                    ' The mode is written as its integer value, which ReadXMLSelect reads back
                    ' with XmlConvert.ToInt32.
                    .WriteAttributeString(c_XML_ATTRIBUT_MODUS, Xml.XmlConvert.ToString(CInt(Modus)))
                    .WriteAttributeString(c_XML_ATTRIBUT_KRAGARM1_M, Xml.XmlConvert.ToString(Kragarm1_m))
                    .WriteAttributeString(c_XML_ATTRIBUT_KRAGARM2_M, Xml.XmlConvert.ToString(Kragarm2_m))
                    ' Tabellendefinition is closed empty, and the Wert elements follow as its
                    ' siblings, one per leaf, each element being what ReadXMLSelect handles one at
                    ' a time.
                    .WriteEndElement()
                End With
                For Each n_Neigung As Decimal In Werte.Keys
                    For Each n_Modulhoehe As Decimal In Werte(n_Neigung).Keys
                        For Each n_Windlast As Decimal In Werte(n_Neigung)(n_Modulhoehe).Keys
                            For Each n_WertSchneelast As KeyValuePair(Of Decimal, Decimal) In Werte(n_Neigung)(n_Modulhoehe)(n_Windlast)
                                With writer
                                    .WriteStartElement(c_XML_ELEMENT_TABELLENWERT)
                                    .WriteAttributeString(c_XML_ATTRIBUT_DACHNEIGUNG, Xml.XmlConvert.ToString(n_Neigung))
                                    .WriteAttributeString(c_XML_ATTRIBUT_MODULHOEHE, Xml.XmlConvert.ToString(n_Modulhoehe))
                                    .WriteAttributeString(c_XML_ATTRIBUT_WINDLAST, Xml.XmlConvert.ToString(n_Windlast))
                                    .WriteAttributeString(c_XML_ATTRIBUT_SCHNEELAST, Xml.XmlConvert.ToString(n_WertSchneelast.Key))
                                    ' XmlConvert gives culture-independent text, matching
                                    ' XmlConvert.ToDecimal on the reading side.
                                    .WriteValue(Xml.XmlConvert.ToString(n_WertSchneelast.Value))
                                    .WriteEndElement()
                                End With
                            Next
                        Next
                    Next
                Next
            End If
        End Sub

        'die generischen Klassen IDictionaries besitzen keine Equals-Funktion, so kann es zu kleinen 
        'Fehlern kommen, daher diese
        Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
            ' Also covers both arguments being Nothing; if only one is Nothing, the TypeOf test
            ' below returns False.
            If p1 Is p2 Then Return True
            If Not TypeOf (p1) Is StatikWerteTabelle OrElse Not TypeOf (p2) Is StatikWerteTabelle Then Return False
            Dim n_This As StatikWerteTabelle = DirectCast(p1, StatikWerteTabelle)
            Dim n_Other As StatikWerteTabelle = DirectCast(p2, StatikWerteTabelle)
            ' Two tables without values count as equal whatever their mode and cantilevers, since
            ' those are not compared anywhere here.
            If n_This.Werte Is Nothing AndAlso n_Other.Werte Is Nothing Then Return True
            If n_This.Werte Is Nothing AndAlso Not n_Other.Werte Is Nothing Then Return False
            If Not n_This.Werte Is Nothing AndAlso n_Other.Werte Is Nothing Then Return False
            ' Equal counts plus every key of the first found in the second mean both key sets are
            ' identical, because dictionary keys are unique; each deeper level repeats this test,
            ' so no reverse loop is needed.
            If n_This.Werte.Count <> n_Other.Werte.Count Then Return False
            If n_This.Werte.Count > 0 Then
                For Each n_Dachneigung As Decimal In n_This.Werte.Keys
                    If Not n_Other.Werte.ContainsKey(n_Dachneigung) Then Return False
                    Dim n_ThisModulhoehenTabelle As IDictionary(Of Decimal, IDictionary(Of Decimal, IDictionary(Of Decimal, Decimal))) = n_This.Werte.Item(n_Dachneigung)
                    Dim n_OtherModulhoehenTabelle As IDictionary(Of Decimal, IDictionary(Of Decimal, IDictionary(Of Decimal, Decimal))) = n_Other.Werte.Item(n_Dachneigung)
                    If n_ThisModulhoehenTabelle.Count <> n_OtherModulhoehenTabelle.Count Then Return False
                    If n_ThisModulhoehenTabelle.Count > 0 Then
                        For Each n_Modulhoehe As Decimal In n_ThisModulhoehenTabelle.Keys
                            If Not n_OtherModulhoehenTabelle.ContainsKey(n_Modulhoehe) Then Return False
                            Dim n_ThisWindlastenTabelle As IDictionary(Of Decimal, IDictionary(Of Decimal, Decimal)) = n_ThisModulhoehenTabelle.Item(n_Modulhoehe)
                            Dim n_OtherWindlastenHöhenTabelle As IDictionary(Of Decimal, IDictionary(Of Decimal, Decimal)) = n_OtherModulhoehenTabelle.Item(n_Modulhoehe)
                            If n_ThisWindlastenTabelle.Count <> n_OtherWindlastenHöhenTabelle.Count Then Return False
                            If n_ThisWindlastenTabelle.Count > 0 Then
                                For Each n_Windlast As Decimal In n_ThisWindlastenTabelle.Keys
                                    If Not n_OtherWindlastenHöhenTabelle.ContainsKey(n_Windlast) Then Return False
                                    Dim n_ThisSchneelastentabelle As IDictionary(Of Decimal, Decimal) = n_ThisWindlastenTabelle.Item(n_Windlast)
                                    Dim n_OtherSchneelastentabelle As IDictionary(Of Decimal, Decimal) = n_OtherWindlastenHöhenTabelle.Item(n_Windlast)
                                    If n_ThisSchneelastentabelle.Count <> n_OtherSchneelastentabelle.Count Then Return False
                                    If n_ThisSchneelastentabelle.Count > 0 Then
                                        For Each n_Schneelast As Decimal In n_ThisSchneelastentabelle.Keys
                                            If Not n_OtherSchneelastentabelle.ContainsKey(n_Schneelast) Then Return False
                                            ' Leaf values are compared as decimals, so 2.40 and
                                            ' 2.4 count as equal.
                                            If n_ThisSchneelastentabelle(n_Schneelast) <> n_OtherSchneelastentabelle(n_Schneelast) Then
                                                Return False
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                        Next
                    End If
                Next
            End If
            Return True
        End Function

        Public Overrides Function Equals(ByVal p As Object) As Boolean
            ' Delegates to the shared overload with this instance as the first argument.
            Return Equals(Me, p)
        End Function
    End Class
End Namespace
