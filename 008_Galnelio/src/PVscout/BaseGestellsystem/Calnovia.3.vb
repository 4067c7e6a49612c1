' Builds the concrete Calnovia mounting system for this roof-drawing rack system and answers
' questions about it. erzeugeIGestellsystem picks a constructor by the requested kind. It passes
' that constructor the load and tilt arguments plus this object's hook, rails, screw and roof-edge
' flags, and stores the result in m_IGestellsystem. The layer, elevation, orientation and
' end-clamp queries then read that stored object by its runtime type, so erzeugeIGestellsystem
' must run before them. berechneStueckliste appends the parts of the drawing's own system to a
' bill, and most remaining overrides return fixed values.
#Region "Imports"

Imports PVscout.Gestellsystem.Calnovia

#End Region 'Imports

Namespace PVscout.BaseGestellsystem
    Partial Public Class Calnovia
        Inherits PVscout.Dachzeichnung.BaseGestellsystem

#Region "Fields"

#End Region 'Fields

#Region "Methods"

        ''' <summary>
        '''     erzeugt aus Galnelio.Typ.Gestellsystem ein konkretes Gestellsystem
        ''' </summary>
        Public Overloads Sub erzeugeIGestellsystem( _
                ByVal p_Art As Galnelio.Typ.Gestellsystem, _
                ByVal p_modul As Galnelio.Artikel.PVModul, _
                ByVal p_Winddruck_kN_m2 As Decimal, _
                ByVal p_SchneelastAmBoden_kN_m2 As Decimal, _
                ByVal p_Neigung_Grad As Decimal, _
                ByVal p_MitAufliegen As Boolean, _
                ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, _
                ByVal p_TrapezAktiv As Boolean, _
                ByVal p_AbstandDK_cm As Decimal, _
                Optional ByVal p_FixZParameter As FixZParameter = Nothing)

            Dim iGSys As Galnelio.[Interface].Gestellsystem.IGestellsystem
            Dim myHaken As Global.Calnovia.Artikel.Haken
            Dim myModul As Galnelio.Artikel.PVModul
            Dim myWinddruck_kN_m2 As Decimal
            Dim mySchneelast_kN_m2 As Decimal
            Dim myNeigung_Grad As Decimal
            Dim myMitAufliegen As Boolean
            Dim mySchieneEinlagig As Global.Calnovia.Typ.Schienentyp
            Dim mySchieneZweilagig As Global.Calnovia.Typ.Schienentyp
            Dim myAufstaenderungsSchiene As Global.Calnovia.Typ.Schienentyp
            Dim mySchraube As Global.Calnovia.Artikel.Schraube
            Dim myVerbindetSimsMitDach As Boolean
            Dim myVerbindetZwischensimsMitDach As Boolean
            Dim myVerbindetFirstMitDach As Boolean
            Dim myMitFirstAnpassung As Boolean
            Dim myModuleAufFolie As Boolean
            Dim myModuleAufPappe As Boolean
            Dim myVerbindetTraufeMitDach As Boolean
            Dim myMitTraufenAnpassung As Boolean
            Dim myAnzahlPfetten As Decimal
            Dim mySonnenEinfallwinkel_grad As Double
            Dim myAnstellwinkel_grad As Double
            Dim myAufstaenderungsWinkelAluGrid As Global.Calnovia.Montagesysteme.AluGrid.Berechnungen.Aufstaenderungswinkel

            ' iGSys stays Nothing when p_Art matches none of the branches below, and that Nothing
            ' is still stored in m_IGestellsystem, so an unknown kind drops any previously built
            ' system.
            iGSys = Nothing
            ' CType passes Nothing through, but throws InvalidCastException if Haken holds a hook
            ' of another type. The same applies to Stuetze.
            myHaken = CType(Dachhaken, Global.Calnovia.Artikel.Haken)
            ' Arguments and this object's current properties are copied into locals first, so
            ' every branch below passes the same values in the same positions.
            myModul = p_modul
            myWinddruck_kN_m2 = p_Winddruck_kN_m2
            mySchneelast_kN_m2 = p_SchneelastAmBoden_kN_m2
            myNeigung_Grad = p_Neigung_Grad
            myMitAufliegen = p_MitAufliegen
            mySchieneEinlagig = SchieneEinlagig
            mySchieneZweilagig = SchieneZweilagig
            mySchraube = Holzschraube
            myVerbindetSimsMitDach = VerbindetSimsMitDach
            myVerbindetZwischensimsMitDach = VerbindetZwischensimsMitDach
            myVerbindetFirstMitDach = VerbindetFirstMitDach
            myMitFirstAnpassung = MitFirstAnpassung
            myModuleAufFolie = ModuleAufFolie
            myModuleAufPappe = ModuleAufPappe
            myVerbindetTraufeMitDach = VerbindetTraufeMitDach
            myMitTraufenAnpassung = MitTraufenAnpassung
            myAnzahlPfetten = AnzahlPfetten

            ' A missing kind is treated like EinlagigesKlemmsystem, so a caller that has not
            ' chosen a kind gets the single-layer clamp system with the roof construction,
            ' trapezoid flag and distance.
            If p_Art Is Nothing OrElse p_Art = Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem Then
                iGSys = New KlemmsystemEinlagig(myHaken, myModul, myWinddruck_kN_m2, mySchneelast_kN_m2, myNeigung_Grad, myMitAufliegen, _
                    myVerbindetSimsMitDach, myVerbindetZwischensimsMitDach, myVerbindetFirstMitDach, myMitFirstAnpassung, _
                    myModuleAufFolie, myModuleAufPappe, myVerbindetTraufeMitDach, myMitTraufenAnpassung, _
                    mySchieneEinlagig, mySchraube, p_Dachkonstruktion, myAnzahlPfetten, p_TrapezAktiv, p_AbstandDK_cm)

            ElseIf p_Art = Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem Then
                ' The two-layer system gets both rails, the one-layer and the two-layer type, but
                ' neither the roof construction nor the trapezoid flag.
                iGSys = New ZweilaigigesKlemmsystem(myHaken, myModul, myWinddruck_kN_m2, mySchneelast_kN_m2, myNeigung_Grad, myMitAufliegen, _
                    myVerbindetSimsMitDach, myVerbindetZwischensimsMitDach, myVerbindetFirstMitDach, myMitFirstAnpassung, _
                    myModuleAufFolie, myModuleAufPappe, myVerbindetTraufeMitDach, myMitTraufenAnpassung, _
                    mySchieneEinlagig, mySchieneZweilagig, mySchraube, myAnzahlPfetten, p_AbstandDK_cm)

            ElseIf p_Art = Galnelio.Typ.Gestellsystem.AufstaenderungWinkel Then
                ' Only the elevated system needs a third rail. Its type comes from the fixed
                ' SOLO_05 profile rather than from this object's rail properties, and its sun
                ' incidence and tilt angles come from this object's fields.
                myAufstaenderungsSchiene = Global.Calnovia.Typ.TraegerProfilArt.SOLO_05.getSchienentyp()
                mySonnenEinfallwinkel_grad = m_SonnenEinfallwinkel_grad
                myAnstellwinkel_grad = m_Anstellwinkel_grad
                ' False sits where the clamp systems pass myModuleAufFolie, so the elevated system
                ' is built as if the modules were not on foil, whatever ModuleAufFolie holds.
                iGSys = New Aufstaenderung(myHaken, myModul, myWinddruck_kN_m2, mySchneelast_kN_m2, myNeigung_Grad, myMitAufliegen, _
                    myVerbindetSimsMitDach, myVerbindetZwischensimsMitDach, myVerbindetFirstMitDach, myMitFirstAnpassung, _
                    False, myModuleAufPappe, myVerbindetTraufeMitDach, myMitTraufenAnpassung, _
                    mySchraube, CType(Stuetze, Global.Calnovia.Artikel.Stuetze), mySchieneEinlagig, myAufstaenderungsSchiene, _
                    mySonnenEinfallwinkel_grad, myAnstellwinkel_grad, myAnzahlPfetten, p_AbstandDK_cm)

            ElseIf p_Art = Global.Calnovia.Typ.Gestellsystem.AluGrid Then
                mySonnenEinfallwinkel_grad = m_SonnenEinfallwinkel_grad
                ' The tilt depends on getDachneigungInGrad() (the system's own tilt, which the page's
                ' 10/15 choice sets), not p_Neigung_Grad. Only exactly 15 gives FUENFZEHN; 12 or 20 give ZEHN.
                myAufstaenderungsWinkelAluGrid = Global.Calnovia.Montagesysteme.AluGrid.Berechnungen.Aufstaenderungswinkel.ZEHN
                If getDachneigungInGrad() = 15 Then
                    myAufstaenderungsWinkelAluGrid = Global.Calnovia.Montagesysteme.AluGrid.Berechnungen.Aufstaenderungswinkel.FUENFZEHN
                End If
                ' The AluGrid angle is passed together with its common counterpart from
                ' AluGridUmwandler. The trailing False is the argument that the AluGridPlus branch
                ' sets to True.
                iGSys = New AluGrid(myModul, myAufstaenderungsWinkelAluGrid, _
                    AluGridUmwandler.getCommon_AufstaenderungswinkelFromAluGrid_Aufstaenderungswinkel(myAufstaenderungsWinkelAluGrid), _
                    mySonnenEinfallwinkel_grad, myWinddruck_kN_m2, mySchneelast_kN_m2, False)

            ElseIf p_Art = Global.Calnovia.Typ.Gestellsystem.AluGridPlus Then
                mySonnenEinfallwinkel_grad = m_SonnenEinfallwinkel_grad
                myAufstaenderungsWinkelAluGrid = Global.Calnovia.Montagesysteme.AluGrid.Berechnungen.Aufstaenderungswinkel.ZEHN
                If getDachneigungInGrad() = 15 Then
                    myAufstaenderungsWinkelAluGrid = Global.Calnovia.Montagesysteme.AluGrid.Berechnungen.Aufstaenderungswinkel.FUENFZEHN
                End If
                ' The Plus variant wraps a freshly built AluGrid. That AluGrid uses the same 10/15
                ' rule and differs from the plain branch only in its last argument, True.
                iGSys = New AluGridPlus(New AluGrid(myModul, myAufstaenderungsWinkelAluGrid, _
                    AluGridUmwandler.getCommon_AufstaenderungswinkelFromAluGrid_Aufstaenderungswinkel(myAufstaenderungsWinkelAluGrid), _
                    mySonnenEinfallwinkel_grad, myWinddruck_kN_m2, mySchneelast_kN_m2, True))

            ElseIf p_Art = Global.Calnovia.Typ.Gestellsystem.SingleFix Then
                ' SingleFix gets no screw and no trapezoid flag, and its distance is converted
                ' from Decimal to Double with CDbl, unlike the other hook-based systems.
                iGSys = New SingleFix(myHaken, myModul, myWinddruck_kN_m2, mySchneelast_kN_m2, myNeigung_Grad, myMitAufliegen, _
                    myVerbindetSimsMitDach, myVerbindetZwischensimsMitDach, myVerbindetFirstMitDach, myMitFirstAnpassung, _
                    False, myModuleAufPappe, myVerbindetTraufeMitDach, myMitTraufenAnpassung, _
                    mySchieneEinlagig, p_Dachkonstruktion, myAnzahlPfetten, CDbl(p_AbstandDK_cm))

            ElseIf p_Art = Global.Calnovia.Typ.Gestellsystem.AluGrid100 Then
                mySonnenEinfallwinkel_grad = m_SonnenEinfallwinkel_grad
                myAufstaenderungsWinkelAluGrid = Global.Calnovia.Montagesysteme.AluGrid.Berechnungen.Aufstaenderungswinkel.ZEHN
                If getDachneigungInGrad() = 15 Then
                    myAufstaenderungsWinkelAluGrid = Global.Calnovia.Montagesysteme.AluGrid.Berechnungen.Aufstaenderungswinkel.FUENFZEHN
                End If
                ' CType between the two enum types converts by underlying numeric value. The
                ' AluGrid100 angle is therefore whichever member has the same number as the chosen
                ' AluGrid ZEHN or FUENFZEHN, and renumbering either enum changes the result.
                iGSys = New AluGrid100(myModul, CType(myAufstaenderungsWinkelAluGrid, Global.Calnovia.Montagesysteme.AluGrid100.Berechnungen.Aufstaenderungswinkel), _
                    myWinddruck_kN_m2, mySchneelast_kN_m2, False)

            ElseIf p_Art = Global.Calnovia.Typ.Gestellsystem.AluGrid100Plus Then
                mySonnenEinfallwinkel_grad = m_SonnenEinfallwinkel_grad
                myAufstaenderungsWinkelAluGrid = Global.Calnovia.Montagesysteme.AluGrid.Berechnungen.Aufstaenderungswinkel.ZEHN
                If getDachneigungInGrad() = 15 Then
                    myAufstaenderungsWinkelAluGrid = Global.Calnovia.Montagesysteme.AluGrid.Berechnungen.Aufstaenderungswinkel.FUENFZEHN
                End If
                ' The angle is converted the same way as for AluGrid100. This constructor takes no
                ' sun incidence angle and no trailing Boolean.
                iGSys = New AluGrid100Plus(myModul, CType(myAufstaenderungsWinkelAluGrid, Global.Calnovia.Montagesysteme.AluGrid100.Berechnungen.Aufstaenderungswinkel), _
                    myWinddruck_kN_m2, mySchneelast_kN_m2)

            ElseIf p_Art = Global.Calnovia.Typ.Gestellsystem.FixZ Then
                ' FixZ is the only branch that forwards p_FixZParameter, which is Nothing when the
                ' caller omits the optional argument.
                iGSys = New FixZ(myHaken, myModul, myWinddruck_kN_m2, mySchneelast_kN_m2, myNeigung_Grad, myMitAufliegen, _
                    myVerbindetSimsMitDach, myVerbindetZwischensimsMitDach, myVerbindetFirstMitDach, myMitFirstAnpassung, _
                    False, myModuleAufPappe, myVerbindetTraufeMitDach, myMitTraufenAnpassung, _
                    mySchieneEinlagig, mySchraube, p_Dachkonstruktion, myAnzahlPfetten, p_TrapezAktiv, p_AbstandDK_cm, p_FixZParameter)
            End If

            m_IGestellsystem = iGSys
            ' Die Klemmenwahl der Seite (Rapid, Kralle, Erdung) gilt auch für das erzeugte System, das die Klemmen sucht
            If TypeOf iGSys Is BasisGestellCalnovia Then
                DirectCast(iGSys, BasisGestellCalnovia).RapidKlemmeVerwenden = Me.RapidKlemmeVerwenden
                DirectCast(iGSys, BasisGestellCalnovia).KralleKlemmeVerwenden = Me.KralleKlemmeVerwenden
                DirectCast(iGSys, BasisGestellCalnovia).Erdungsmittelklemme = Me.MitErdung
            End If

        End Sub

        ''' <summary>
        '''     übernimmt explizit das übergebene Gestellsystem
        ''' </summary>
        ''' <param name="p_iGSys"> </param>
        Public Overloads Sub erzeugeIGestellsystem(ByVal p_iGSys As Galnelio.[Interface].Gestellsystem.IGestellsystem)
            ' The given system is stored without checks. Nothing is accepted and clears the stored
            ' system, and the clamp settings that the other overload copies are not applied here.
            m_IGestellsystem = p_iGSys
        End Sub

        ''' <summary>
        '''     Gibt die Art der Dacheindeckung an
        ''' </summary>
        ''' <returns> Dacheindeckung </returns>
        Public Function getDacheindeckung() As Global.Calnovia.Typ.Befestigungsmittel
            ' The hook's Artikelnummer decides the result. Each of the six numbers listed below
            ' maps to BIBERSCHWANZ, and any other number maps to NICHTBERUECKSICHTIGT.
            Dim tmpHaken As Global.Calnovia.Artikel.Haken
            tmpHaken = TryCast(Dachhaken, Global.Calnovia.Artikel.Haken)

            ' A missing hook also yields NICHTBERUECKSICHTIGT, before any article number is
            ' compared.
            If Dachhaken Is Nothing Then
                Return Global.Calnovia.Typ.Befestigungsmittel.NICHTBERUECKSICHTIGT

            ElseIf tmpHaken.Artikelnummer = 340006 Then
                Return Global.Calnovia.Typ.Befestigungsmittel.BIBERSCHWANZ

            ElseIf tmpHaken.Artikelnummer = 340030 Then
                Return Global.Calnovia.Typ.Befestigungsmittel.BIBERSCHWANZ

            ElseIf tmpHaken.Artikelnummer = 340054 Then
                Return Global.Calnovia.Typ.Befestigungsmittel.BIBERSCHWANZ

            ElseIf tmpHaken.Artikelnummer = 340078 Then
                Return Global.Calnovia.Typ.Befestigungsmittel.BIBERSCHWANZ

            ElseIf tmpHaken.Artikelnummer = 340102 Then
                Return Global.Calnovia.Typ.Befestigungsmittel.BIBERSCHWANZ

            ElseIf tmpHaken.Artikelnummer = 340126 Then
                Return Global.Calnovia.Typ.Befestigungsmittel.BIBERSCHWANZ

            Else
                Return Global.Calnovia.Typ.Befestigungsmittel.NICHTBERUECKSICHTIGT
            End If
        End Function

        ''' <summary>
        '''     gibt den Endklemmenabstand in mm zurück
        ''' </summary>
        ''' <returns> Endklemmenabstand </returns>
        Public Function getEndKlemmabstand_mm() As Double
            ' The checks run in this order: a single-layer clamp system returns its
            ' Haken1Kraglaenge_mm, and a FixZ returns its Haken3Kraglaenge_mm, each converted with
            ' CDbl.
            If TypeOf m_IGestellsystem Is KlemmsystemEinlagig = True Then
                Return CDbl(CType(m_IGestellsystem, KlemmsystemEinlagig).Haken1Kraglaenge_mm)
            ElseIf TypeOf m_IGestellsystem Is FixZ = True Then
                Return CDbl(CType(m_IGestellsystem, FixZ).Haken3Kraglaenge_mm)
            End If
            ' Every other system type, and a Nothing system, gets the fixed 20 mm.
            Return 20
        End Function

        ''' <summary>
        '''     vereinheitlichen der Dachhaken-Verteilung
        ''' </summary>
        Public Overrides Sub vereinheitlicheDachhackenVerteilung(ByVal p_roofElement As Galnelio.Dachzeichnung.RoofElemente)

        End Sub

        ''' <summary>
        '''     Gibt an, ob das Gestellsystem eine Aufständerung ist.
        ''' </summary>
        ''' <returns> false, wenn es sich nicht um ein Aufständerung handelt, sonst true. </returns>
        Public Overrides Function istAufstaenderung() As Boolean
            ' TypeOf also matches derived types, so this is True for Aufstaenderung, AluGrid and
            ' their subclasses. A Nothing system gives False.
            If (((TypeOf m_IGestellsystem Is Aufstaenderung) = False) _
                        AndAlso ((TypeOf m_IGestellsystem Is AluGrid) = False)) Then
                Return False
            Else
                Return True
            End If
        End Function

        ''' <summary>
        '''     Gibt an, ob das Gestellsystem einlagig ist
        ''' </summary>
        ''' <returns>
        '''     Returns false, wenn es sich beim Gestellsystem nicht um ein einlagiges System
        '''     handelt, sonst true.
        ''' </returns>
        Public Overrides Function istEinlagig() As Boolean
            ' True for KlemmsystemEinlagig and FixZ, including subclasses. Every other system type
            ' and a Nothing system give False.
            If (((TypeOf m_IGestellsystem Is KlemmsystemEinlagig) = False) _
                        AndAlso ((TypeOf m_IGestellsystem Is FixZ) = False)) _
                            Then
                Return False
            Else
                Return True
            End If
        End Function

        Public Overrides Function istEinlege() As Boolean
            ' A fixed answer, independent of which system m_IGestellsystem holds.
            Return False
        End Function


        Public Overrides Function istIndach() As Boolean
            ' Like istEinlege, this does not look at the stored system.
            Return False
        End Function


        ''' <summary>
        '''     Gibt an, ob das Gestellsystem zweilagig ist
        ''' </summary>
        ''' <returns>
        '''     false, wenn es sich beim Gestellsystem nicht um ein zweilagiges System
        '''     handelt, sonst true.
        ''' </returns>
        Public Overrides Function istZweilagig() As Boolean
            ' Only ZweilaigigesKlemmsystem and its subclasses count. A Nothing system gives False,
            ' since TypeOf never matches Nothing.
            Return (TypeOf m_IGestellsystem Is ZweilaigigesKlemmsystem)
        End Function


        Public Sub setQuerMontage(ByVal p_moeglich As Boolean)
            ' Only stores the flag in m_modulQuerMontagBeimZweilagigenErlaubt. The already stored
            ' system is not rebuilt or told about the change.
            m_modulQuerMontagBeimZweilagigenErlaubt = p_moeglich
        End Sub

        ''' <summary>
        '''     Fragt ab, ob das Modul in Hochkantmontage montiert werden darf.
        ''' </summary>
        ''' <returns> true, wenn Hochkantmontage zulässig, sonst false. </returns>
        ''' <remarks>
        '''     Die Abfrage stammt aus dem Gestellsystem.
        ''' </remarks>
        Public Overrides Function istHochkantMontageZulaessig() As Boolean
            Dim myDachkonstruktion As Galnelio.Typ.Dachkonstruktion
            ' Without a roof construction from the statics, a rafter roof (SPARRENDACH) is
            ' assumed. Otherwise getDachkonstruktionFromStatik is called a second time for the
            ' cast.
            If getDachkonstruktionFromStatik() Is Nothing Then
                myDachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
            Else
                myDachkonstruktion = CType(getDachkonstruktionFromStatik(), Galnelio.Typ.Dachkonstruktion)
            End If
            ' m_IGestellsystem must already hold a system from erzeugeIGestellsystem. With Nothing
            ' stored, this member call throws NullReferenceException.
            Return m_IGestellsystem.HochkantmontageMoeglich(myDachkonstruktion)
        End Function

        ''' <summary>
        '''     Fragt ab, ob das Modul in Querformat montiert werden kann.
        ''' </summary>
        ''' <returns> true, wenn Querformat zulässig, sonst false. </returns>
        ''' <remarks>
        '''     Die Abfrage stammt aus dem Gestellsystem.
        ''' </remarks>
        Public Overrides Function istQuerMontageZulaessig() As Boolean 'ausführliche Überprüfung erfolgt in Gestellsystem
            Dim myDachkonstruktion As Galnelio.Typ.Dachkonstruktion
            ' Uses the same SPARRENDACH fallback as the upright check, so both orientations are
            ' judged for the same roof construction.
            If getDachkonstruktionFromStatik() Is Nothing Then
                myDachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
            Else
                myDachkonstruktion = CType(getDachkonstruktionFromStatik(), Galnelio.Typ.Dachkonstruktion)
            End If
            ' Like istHochkantMontageZulaessig, this needs a stored system and delegates the full
            ' decision to it.
            Return m_IGestellsystem.QuermontageMoeglich(myDachkonstruktion)
        End Function

        Public Overrides Function getIllu() As System.Drawing.Bitmap
            ' No illustration is supplied for any Calnovia system, so callers get Nothing here.
            Return Nothing
        End Function


        Public Overrides Function getMaxDachNeigung_Grad() As Integer
            Return 90
        End Function

        Public Overrides Function getMinDachNeigung_Grad(Optional ByVal p_schwelle As Integer = 0) As Integer
            ' The allowed tilt range is a fixed 10 to 90 degrees, and p_schwelle has no effect on
            ' the minimum.
            Return 10
        End Function

        Public Overrides Function getErrorTextKeyNeigung() As String
            ' An empty key, independent of the stored system or the tilt.
            Return String.Empty
        End Function

        Public Overrides Function istDachkonstruktionFuerStatikWichtig() As Boolean
            ' Reports for every Calnovia system that the roof construction matters for statics.
            ' The orientation checks above likewise always pass a construction to the system.
            Return True
        End Function

        ''' <summary>
        '''     In Abhängigkeit der Dachhakenreihe zu überspringende Sparren oder Pfetten.
        ''' </summary>
        ''' <returns> maximal zu überspringende Sparren. </returns>
        Public Overrides Function getMaximalzuUberspringendeSparrenOderPfetten( _
                ByVal p_gesamtRafter As Integer, _
                ByVal p_SchrittWeiteDurchSpannweite As Integer, _
                ByVal p_index As Integer, _
                ByVal p_anzHakenProRafter As Integer, _
                ByVal p_anzRest As Integer, _
                ByVal p_zuvielRafter As Integer, _
                ByVal p_restNoetigeRafter As Integer) _
                As Integer
            ' Returns 0 whatever the rafter counts, index or step width passed in.
            Return 0
        End Function

        Public Overrides Sub berechneUndSetzeStatik()

        End Sub

        ''' <summary>
        '''     Ergänzt die Stückliste um die Bestandteile des Gestellsystems.
        ''' </summary>
        ''' <param name="r_bill"> </param>
        ''' <returns> </returns>
        Public Overloads Function berechneStueckliste(ByRef r_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung, _
                     ByVal p_FeldID As Integer, _
                     ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
            ' Because r_bill is ByRef, the caller's variable receives this new bill, and every
            ' early return below still hands back a usable, possibly empty bill.
            If r_bill Is Nothing Then
                r_bill = New Galnelio.Stueckliste.BillOfMaterials()
            End If

            Dim myT As Galnelio.Artikel.PVModul = Nothing
            ' TypeOf is False for Nothing as well, so a drawing without a PVModul module returns
            ' the bill unchanged.
            If Not TypeOf (r_DatenDachzeichnung.PVModul) Is Galnelio.Artikel.PVModul Then
                Return r_bill
            End If
            myT = CType(r_DatenDachzeichnung.PVModul, Galnelio.Artikel.PVModul)

            ' This checks this object's system, but the parts list below comes from
            ' r_DatenDachzeichnung.Gestellsystem. So the items come from the drawing's
            ' system, not from m_IGestellsystem.
            If m_IGestellsystem Is Nothing Then
                Return r_bill
            End If

            ' The drawing's Gestellsystem is cast to IGestellsystem and asked for its items for
            ' that drawing. An object that does not implement the interface makes CType throw
            ' before anything is added.
            Dim myBill As List(Of Galnelio.[Interface].BillOfMaterials.IBillOfMaterialsItem) = _
                CType(r_DatenDachzeichnung.Gestellsystem, Galnelio.[Interface].Gestellsystem.IGestellsystem).getStueckliste(r_DatenDachzeichnung)

            ' Items are appended to whatever r_bill already holds. The bill is never cleared, so
            ' items from earlier calls stay in it.
            For Each item As Galnelio.[Interface].BillOfMaterials.IBillOfMaterialsItem In myBill
                ' Every item must be a Galnelio.Stueckliste.BillOfMaterialsItem. Any other
                ' IBillOfMaterialsItem makes CType throw InvalidCastException partway through,
                ' after earlier items were already added.
                r_bill.addItem(CType(item, Galnelio.Stueckliste.BillOfMaterialsItem))
            Next

            ' The returned object is the one r_bill now refers to, so the caller can use either
            ' the return value or its own variable.
            Return r_bill
        End Function

        ''' <summary>Die Neigung des Systems in Grad, d.h. sein Anstellwinkel (die 10/15-Wahl der Seite).</summary>
        Private Function getDachneigungInGrad() As Integer
            ' Returned as Integer. The AluGrid branches compare it with 15 exactly, so a property
            ' value of 15 selects FUENFZEHN and every other value selects ZEHN.
            Return Me.Neigung_grad
        End Function

#End Region 'Methods

    End Class
End Namespace
