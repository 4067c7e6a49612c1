' RallaTix supplies content-based equality for this rack system, two bill-of-materials overloads
' and a check on whether fastening onto the roof covering is possible. Equals settles the Nothing
' cases first, then requires base-class equality and a match on every listed setting. Both
' berechneStueckliste overloads return Nothing without touching their arguments. The roof-covering
' check delegates to the fastener of the object held in IGestellsystem.
Imports PVscout.Dachzeichnung
Imports PVscout.Resources
Imports Galnelio.Artikel
Imports Galnelio.Interface.Statik
Imports Galnelio.Sprache
Imports Galnelio.Stueckliste
Imports Galnelio.Typ

Namespace PVscout.BaseGestellsystem

	Partial Public Class RallaTix
		Inherits PVscout.Dachzeichnung.BaseGestellsystem

#Region "MattrixFunktionen"

#End Region

#Region "Methode"

#Region "Equals"

		''' <summary>
		''' prüft ob die beiden Objekte inhaltlich das Gleiche sind
		''' </summary>
		Public Overloads Shared Function Equals(ByVal p_objA As RallaTix, ByVal p_objB As RallaTix) As Boolean
			' Two Nothing references count as equal, so Equals(Nothing, Nothing) returns True.
			If p_objA Is Nothing And p_objB Is Nothing Then
				Return True
			ElseIf Not (p_objA Is Nothing) And p_objB Is Nothing Then
				' Exactly one Nothing side means the objects differ, whichever side it is.
				Return False
			ElseIf p_objA Is Nothing And Not (p_objB Is Nothing) Then
				Return False
			Else
                ' The base-class comparison runs first, and each AndAlso stops at the first
                ' differing setting, so later properties are not read once a mismatch is found.
                ' Both m_ fields are read directly from the other instance, which a Shared member
                ' of the same class may do. Dachhaken is compared only after CType to the Haken
                ' type on both sides.
                If PVscout.Dachzeichnung.BaseGestellsystem.Equals(p_objA, p_objB) _
                    AndAlso p_objA.StuetzenAbstand_m = p_objB.StuetzenAbstand_m _
                    AndAlso p_objA.StuetzenBreite_m = p_objB.StuetzenBreite_m _
                    AndAlso p_objA.StaenderungLaenge_mm = p_objB.StaenderungLaenge_mm _
                    AndAlso p_objA.m_AbstandPVModuleVertikal_mm = p_objB.m_AbstandPVModuleVertikal_mm _
                    AndAlso p_objA.MaximalProfillaengeLaengs_cm = p_objB.MaximalProfillaengeLaengs_cm _
                    AndAlso p_objA.AnzahlSchienenLagen = p_objB.AnzahlSchienenLagen _
                    AndAlso p_objA.m_AbstandPVModuleHorizontal_mm = p_objB.m_AbstandPVModuleHorizontal_mm _
                    AndAlso p_objA.Anstellwinkel_grad = p_objB.Anstellwinkel_grad _
                    AndAlso p_objA.GrundProfilArt = p_objB.GrundProfilArt _
                    AndAlso p_objA.Klemmsystem = p_objB.Klemmsystem _
                    AndAlso CType(p_objA.Dachhaken, Global.RALLATIX.Artikel.Haken) = CType(p_objB.Dachhaken, Global.RALLATIX.Artikel.Haken) _
                    AndAlso p_objA.ProduktDatenblattURL = p_objB.ProduktDatenblattURL _
                    AndAlso p_objA.GestellsystemName = p_objB.GestellsystemName _
                    AndAlso p_objA.MaximalProfillaengeQuer_cm = p_objB.MaximalProfillaengeQuer_cm _
                    AndAlso p_objA.GrundSchieneMindestAbstand_cm = p_objB.GrundSchieneMindestAbstand_cm _
                    AndAlso p_objA.SonnenEinfallwinkel_grad = p_objB.SonnenEinfallwinkel_grad _
                    AndAlso p_objA.TraegerProfilArt = p_objB.TraegerProfilArt _
                AndAlso p_objA.m_UnterstuetzterModultyp = p_objB.m_UnterstuetzterModultyp Then
                    ' True only when the base comparison and every listed property agree.
                    Return True
                End If
				' Reached as soon as any single property differs.
				Return False
			End If
		End Function

#End Region

#Region "Stueckliste"

		''' <summary>
		''' Always returns Nothing for the Dachzeichnung overload; r_DachDaten and r_bill are passed
		''' ByRef but left unchanged.
		''' </summary>
		Public Overrides Function berechneStueckliste(ByRef r_DachDaten As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
			Return Nothing
		End Function

		''' <summary>
		''' The Hashtable overload behaves identically, so callers of either overload receive no
		''' bill of materials.
		''' </summary>
		Public Overrides Function berechneStueckliste(ByRef r_DachDaten As Hashtable, ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
			Return Nothing
		End Function

#End Region

		''' <summary>
		''' prüft ob die Dachart()s die Befestigung direkt am Sparren, also auch auf der Dacheindeckung stattfinden kann.
		''' </summary>
		Public Overrides Function istBefestiungAufDachEindeckung() As Boolean
            ' With no rack system assigned, fastening on the roof covering is reported as not
            ' possible.
            If Me.IGestellsystem Is Nothing Then Return False
            ' DirectCast throws InvalidCastException when IGestellsystem holds any type other than
            ' BasisGestellRallaTix. Otherwise the fastener's own check decides the
            ' answer.
            Return DirectCast(Me.IGestellsystem, Gestellsystem.RALLATIX.BasisGestellRallaTix).Befestigungsmittel.istBefestigungDirektAufDacheindeckung()
        End Function

#End Region

	End Class
End Namespace
