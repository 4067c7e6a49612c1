' Extends the base inverter article with three photovoltaic settings (feed-in curtailment by
' software, a minimum curtailment percentage and feed-in management) and carries them through XML
' reading and writing, copying and equality. ReadXml walks the article's child elements and hands
' each one to ReadXmlSelect. ReadXmlSelect handles the extra elements itself and passes the rest
' to the base class, together with counters the base class may fill. After the closing tag, those
' counters are turned into a list of MPP trackers. WriteXml writes the base content first and then
' the extra elements, using the same names ReadXmlSelect recognises.
Imports System.Collections.Generic
Imports Galnelio.Datentypen
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Auslegung

Namespace PVscout.Artikel

	''' <summary>
	''' Wechselrichter (Photovoltaik)
	''' </summary>
	Public Class Wechselrichter
		Inherits Galnelio.Artikel.Wechselrichter
#Region " Variablen"
		''' <summary>
		''' Held as an object reference. WriteXml omits its element while it is Nothing, and the
		''' parameterless and terminal-count constructors start it at UNBEKANNT.
		''' </summary>
		Private m_SoftwareMaessigAbriegeln As Galnelio.Typ.EntscheidungErweitert
		Private m_MinAbriegeln_Prozent As Double
		Private m_Einspeisemanagement As Boolean
#End Region

#Region " Properties"
		''' <summary>
		''' Gibt an, ob eine Softwaremäßige Abriegelung möglich ist (Einspeiseleistung auf 70% begrenzbar) (ggf. Fernwerk oder eigene Abriegelung nötig)
		''' </summary>
		Public Property SoftwareMaessigAbriegeln As Galnelio.Typ.EntscheidungErweitert
			Get
				Return m_SoftwareMaessigAbriegeln
			End Get
			Set(value As Galnelio.Typ.EntscheidungErweitert)
				m_SoftwareMaessigAbriegeln = value
			End Set
		End Property
		''' <summary>
		''' Minimale einspeiseleistung in Prozent der Nennleistung
		''' </summary>
		Public Property MinAbriegeln_Prozent As Double
			Get
				Return m_MinAbriegeln_Prozent
			End Get
			Set(value As Double)
				m_MinAbriegeln_Prozent = value
			End Set
		End Property
		''' <summary>
		''' Gibt an, ob das Einspeisemanagement bekannt und anwendbar ist
		''' </summary>
		Public Property Einspeisemanagement As Boolean
			Get
				Return m_Einspeisemanagement
			End Get
			Set(value As Boolean)
				m_Einspeisemanagement = value
			End Set
		End Property

#End Region

#Region " Methoden"
		''' <summary>
		''' An empty element is consumed and leaves every property at its current value. Otherwise
		''' the loop runs until the end tag carrying this element's own name, so end tags of nested
		''' elements with other names do not stop it.
		''' </summary>
		Public Overrides Sub ReadXml(p_reader As System.Xml.XmlReader)
			Try
				Dim tmpName As String
				Dim tmpAnzahlMppTracker As Integer = 0
				Dim tmpAnzahlAnschlussklemmen As Integer = 0
				Dim tmpIdcMaxGesamtWR_A As Decimal = 0
				Dim tmpPdcMaxGesamtWR_W As Decimal = 0

				If p_reader.IsEmptyElement Then
					p_reader.ReadElementString()
					Exit Sub
				End If

				tmpName = p_reader.LocalName


				p_reader.ReadStartElement(tmpName)

				Do Until p_reader.LocalName = tmpName And p_reader.NodeType = System.Xml.XmlNodeType.EndElement


					' ####
					' Einzelne Parameter einlesen
					If p_reader.NodeType = System.Xml.XmlNodeType.Element Then
						' Elements that neither this class nor the base class recognises are
						' skipped whole. An exception from Skip is swallowed, so one bad entry
						' does not abort the read.
						If Not ReadXmlSelect(p_reader, tmpAnzahlMppTracker, tmpAnzahlAnschlussklemmen, tmpIdcMaxGesamtWR_A, tmpPdcMaxGesamtWR_W) Then
							'Eigenschaft nicht in Subklasse gefunden, Eintrag wird übersprungen
							Try
								p_reader.Skip()
							Catch ex As Exception
							End Try

						End If

						' ####
						' #### Ab hier: Standardverhalten falls Element übersprungen wird, bzw.
						' #### es kein Element sondern "Text" (etc.) sein soll.

					ElseIf Not p_reader.Read() Then
						' Abbruch, wenn Stream an das Ende gelangt (kaputt)
						Exit Sub
					End If

				Loop

				' Am schließenden Tag
				p_reader.ReadEndElement()

				'MPPTracker zuweisen
				If tmpAnzahlMppTracker <> 0 Then
					' Trackers are rebuilt only when a tracker count was read; with zero, the
					' existing ListMPPTracker is kept. Each tracker gets an equal share of
					' terminals and power but the full total current. For example, 5 terminals, 2
					' trackers and 10000 W give each tracker 2 terminals (2.5 rounds to even) and
					' 5000 W.
					Me.ListMPPTracker = New List(Of Galnelio.Interface.Elektrik.IMPPTracker)
					For i As Integer = 0 To tmpAnzahlMppTracker - 1
						'Einen MPPTracker hinzufügen
						Me.ListMPPTracker.Add(New MPPTracker(CInt(Math.Round(tmpAnzahlAnschlussklemmen / tmpAnzahlMppTracker)), tmpIdcMaxGesamtWR_A, Decimal.Divide(tmpPdcMaxGesamtWR_W, tmpAnzahlMppTracker), tmpIdcMaxGesamtWR_A, 0, 0, 0, 0, Nothing))
					Next
				End If
			Catch ex As Exception
				' Errors are logged and then passed on to the caller. The object keeps whatever was read
				' before the failure.
				Console.WriteLine([GetType].FullName & "ReadXml Exception: " & ex.Message & vbNewLine & ex.StackTrace)
				' After logging to the console, the bare Throw passes the original exception and
				' stack trace on to the caller.
				Throw
			End Try
		End Sub

		''' <summary>
		''' Returns True once one of this class's elements has been handled. Otherwise the result
		''' comes from the base class, and False makes ReadXml skip the element. The ByRef counters
		''' are only passed on in the base branch; the cases here leave them untouched.
		''' </summary>
		Public Overrides Function ReadXmlSelect(p_reader As System.Xml.XmlReader, ByRef r_tmpAnzahlMppTracker As Integer, ByRef r_tmpAnzahlAnschlussklemmen As Integer, ByRef r_tmpIdcMaxGesamtWR_A As Decimal, ByRef r_tmpPdcMaxGesamtWR_W As Decimal) As Boolean
			Select Case p_reader.LocalName
				Case "WR"
					' WR and Udcmax are handed to the base class's ReadXml, with the reader
					' positioned on that element.
					MyBase.ReadXml(p_reader)
				Case "Udcmax"
					MyBase.ReadXml(p_reader)
				Case "SoftwareMaessigAbriegeln"
					SoftwareMaessigAbriegeln = New Galnelio.Typ.EntscheidungErweitert()
					SoftwareMaessigAbriegeln.ReadXml(p_reader)
				Case "MinAbriegeln_Prozent"
					MinAbriegeln_Prozent = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString, 0)
				Case "Einspeisemanagement"
					Einspeisemanagement = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString, False)
				Case "MaxDCSpannung"
					' MaxDCSpannung fills UdcMin_V, the same property WriteXml writes under that
					' name. The fallback argument Nothing means zero for a Decimal.
					MyBase.UdcMin_V = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString, Nothing)
				Case Else
					'In der Ursprungsklasse auslesen
					'#### Fehler darf nicht vorkommen!
					Return MyBase.ReadXmlSelect(p_reader, r_tmpAnzahlMppTracker, r_tmpAnzahlAnschlussklemmen, r_tmpIdcMaxGesamtWR_A, r_tmpPdcMaxGesamtWR_W)
			End Select

			Return True
		End Function

		Public Overrides Sub WriteXml(p_writer As System.Xml.XmlWriter)
			MyBase.WriteXml(p_writer)
			If SoftwareMaessigAbriegeln IsNot Nothing Then
				' Entscheidung Erweitert
				p_writer.WriteStartElement("SoftwareMaessigAbriegeln")
				SoftwareMaessigAbriegeln.WriteXml(p_writer)
				p_writer.WriteEndElement()
			End If
			' XmlConvert writes culture-independent text, e.g. 70.5 rather than 70,5.
			p_writer.WriteElementString("MinAbriegeln_Prozent", System.Xml.XmlConvert.ToString(Me.MinAbriegeln_Prozent))
			p_writer.WriteElementString("Einspeisemanagement", System.Xml.XmlConvert.ToString(Me.Einspeisemanagement))
			p_writer.WriteElementString("MaxDCSpannung", System.Xml.XmlConvert.ToString(UdcMin_V))
		End Sub

		''' <summary>
		'''  Initialisiert einen neuen Wechselrichter mit Standardwerten
		''' </summary>
		Public Sub New()
			MyBase.New()
			Me.SoftwareMaessigAbriegeln = Galnelio.Typ.EntscheidungErweitert.UNBEKANNT
			' Assigning Nothing to a Double sets it to 0.
			Me.MinAbriegeln_Prozent = Nothing
			Me.Einspeisemanagement = True
			Me.UdcMin_V = 0
		End Sub

		''' <summary>
		'''  Erstellt eine Kopie des Wechselrichters
		''' </summary>
		Public Sub New(p_Wechselrichter As Wechselrichter)

			' Grundproperties übernehmen
			MyBase.New(p_Wechselrichter)

			' With a Nothing source, the properties of this class stay at their type defaults, so
			' Einspeisemanagement is False here, unlike the True set by the other constructors.
			If p_Wechselrichter IsNot Nothing Then
				With p_Wechselrichter
					Me.SoftwareMaessigAbriegeln = .SoftwareMaessigAbriegeln
					Me.MinAbriegeln_Prozent = .MinAbriegeln_Prozent
					Me.Einspeisemanagement = .Einspeisemanagement
					' The EtaEuro values are copied here in addition to the properties of this
					' class.
					Me.EtaEuro_Absolute = .EtaEuro_Absolute
					Me.EtaEuro_pro = .EtaEuro_pro
					Me.UdcMin_V = .UdcMin_V
				End With
			End If
		End Sub

		Public Sub New(p_AnzahlAnschlussklemmen As Integer, p_DCFreischalter As Boolean)
			MyBase.New()

			Me.ListMPPTracker = New List(Of Galnelio.Interface.Elektrik.IMPPTracker)
			' A single tracker receives all terminals, with zero current and power limits.
			Me.ListMPPTracker.Add(New MPPTracker(p_AnzahlAnschlussklemmen, 0, 0, 0, 0, 0, 0, 0, Nothing))
			Me.DCFreischalter = p_DCFreischalter
			Me.SoftwareMaessigAbriegeln = Galnelio.Typ.EntscheidungErweitert.UNBEKANNT
			Me.MinAbriegeln_Prozent = Nothing
			Me.Einspeisemanagement = True
			Me.UdcMin_V = 0
		End Sub

		Public Overrides Function Copy() As Object
			Return New Wechselrichter(Me)
		End Function


		Public Overrides Function GetHashCode() As Integer
			' The hash depends only on Artikelnummer, so changing it while the object is a key in
			' a dictionary or set loses the entry.
			Return MyBase.Artikelnummer.GetHashCode()
		End Function

		Overloads Shared Function Equals(p_objA As Object, p_objB As Object) As Boolean

			Dim tmpObjA As Wechselrichter
			Dim tmpObjB As Wechselrichter

			' The base comparison must pass before the properties of this class are compared.
			If Not Galnelio.Artikel.Wechselrichter.Equals(p_objA, p_objB) Then
				Return False
			End If

			' Because this check follows the base comparison, two Nothing values compare as
			' unequal. Tests such as x = Nothing therefore always give False; use Is Nothing
			' instead.
			If p_objA Is Nothing OrElse p_objB Is Nothing Then
				Return False
			End If

			' Objects that are base-class inverters but not this subclass are unequal.
			tmpObjA = TryCast(p_objA, Wechselrichter)
			tmpObjB = TryCast(p_objB, Wechselrichter)

			If tmpObjA Is Nothing OrElse tmpObjB Is Nothing Then
				Return False
			End If

			If tmpObjA.SoftwareMaessigAbriegeln <> tmpObjB.SoftwareMaessigAbriegeln Then
				Return False
			End If

			If tmpObjA.MinAbriegeln_Prozent <> tmpObjB.MinAbriegeln_Prozent Then
				Return False
			End If

			If tmpObjA.Einspeisemanagement <> tmpObjB.Einspeisemanagement Then
				Return False
			End If

			Return tmpObjA.UdcMin_V = tmpObjB.UdcMin_V
		End Function

		Public Overrides Function Equals(p_obj As Object) As Boolean
			' Resolves to the shared two-argument overload, so this method and both operators
			' share one comparison.
			Return Equals(Me, p_obj)
		End Function

		Public Shared Operator =(p_objA As Wechselrichter, p_objB As Wechselrichter) As Boolean
			Return Equals(p_objA, p_objB)
		End Operator

		Public Shared Operator <>(p_objA As Wechselrichter, p_objB As Wechselrichter) As Boolean
			Return Not Equals(p_objA, p_objB)
		End Operator

#End Region


	End Class
End Namespace
