' Builds a module string wiring from a PV module and an inverter, and decides whether two such
' wirings match. Both constructors store clones of the module and inverter. They raise the
' requested power factor to the inverter's minimum when it is lower, setting CosPhiWarnung, and
' store the curtailment percentage. The longer constructor also copies whichever optional stages
' are given, and takes over an existing cabling or creates an empty one. Equals and
' EqualsOhneVerkabelung check the parts in a fixed order and return False at the first mismatch.
' Optional stages count only when both sides have them, while the terminal list also fails when
' just one side has it.
Imports System.Xml.Serialization
Imports Datentypen

Namespace Galnelio
''' <summary>
''' Repräsentiert einen Modulstrang
''' </summary>
Partial Public Class Verschaltung
    Implements IXmlSerializable
    Implements [Interface].Strangverschaltung.IVerschaltung

#Region "Properties"


#End Region


#Region "Konstruktoren"

    ''' <summary>
    ''' Short form: no stages, cabling or terminals are set here, and curtailment defaults to 100
    ''' percent. Module and inverter are stored as Clone() results rather than as the caller's
    ''' objects.
    ''' </summary>
    Public Sub New(ByVal p_PVModul As Artikel.PVModul, ByVal p_Wechselrichter As Global.PVscout.Artikel.Wechselrichter, _
                   ByVal p_LeistungsfaktorCosPhi_absolut As Decimal, _
                   Optional ByVal p_Abriegelung_Wechselrichter_Prozent As Double = 100)

        MyBase.New()

        PVModul = p_PVModul.Clone()


        Wechselrichter = p_Wechselrichter.Clone()


        ' The inverter minimum acts as a floor for the power factor. With a minimum of 0.8, a
        ' request of 0.9 is kept and CosPhiWarnung is False, while 0.7 becomes 0.8 with
        ' CosPhiWarnung True. A request equal to the minimum is kept, since the test is strictly
        ' greater.
        If Wechselrichter.LeistungsfaktorCosPhiMin_absolut > p_LeistungsfaktorCosPhi_absolut Then

            LeistungsfaktorCosPhi_absolut = CDec(Wechselrichter.LeistungsfaktorCosPhiMin_absolut)

            CosPhiWarnung = True

        Else

            LeistungsfaktorCosPhi_absolut = p_LeistungsfaktorCosPhi_absolut

            CosPhiWarnung = False

        End If


        ' Stored as given; no range check is made on the percentage.
        Abriegelung_Wechselrichter_Prozent = p_Abriegelung_Wechselrichter_Prozent

    End Sub


    ''' <summary>
    ''' Full form, used when an existing wiring's parts are carried over. Every stage passed in is
    ''' copied, stages passed as Nothing stay unset, and the curtailment percentage has no default
    ''' here.
    ''' </summary>
    Public Sub New(ByVal p_PVModul As Artikel.PVModul, ByVal p_Wechselrichter As Global.PVscout.Artikel.Wechselrichter, _
       ByVal p_ModulverteilerStufe1 As Stufe.Modulverteiler, _
       ByVal p_ModulverteilerStufe2 As Stufe.Modulverteiler, _
       ByVal p_LeistungsfaktorCosPhi_absolut As Decimal, _
       ByVal p_Abriegelung_Wechselrichter_Prozent As Double, _
       Optional ByVal p_DCFreischalterStufe As Stufe.Freischalter = Nothing, _
       Optional ByVal p_Verkabelung As Verkabelung = Nothing, _
       Optional ByVal p_Reduzierungskasten As Stufe.Reduzierer = Nothing, _
       Optional ByVal p_Adapterstufe As Stufe.Adapter = Nothing, _
       Optional ByVal p_arrAnschlussklemmen As Anschlussklemmenliste = Nothing, _
       Optional ByVal p_generatromontage As Dachzeichnung.Typ.GeneratorMontage = Nothing)

        MyBase.New()

        PVModul = p_PVModul.Clone()


        Wechselrichter = p_Wechselrichter.Clone()


        'An Modulverteilerstufen wird keine Auswahl mehr vorgenommen sondern übernommen

        If p_ModulverteilerStufe1 IsNot Nothing Then


            ModulverteilerStufe1 = p_ModulverteilerStufe1.Copy()


        End If


        If p_ModulverteilerStufe2 IsNot Nothing Then

            ModulverteilerStufe2 = p_ModulverteilerStufe2.Copy()


        End If

        ' Each optional stage is copied only when supplied, so absent ones keep the field's
        ' default value.
        If p_DCFreischalterStufe IsNot Nothing Then


            DCFreischalterStufe = p_DCFreischalterStufe.Copy()


        End If

        If p_Reduzierungskasten IsNot Nothing Then


            Reduzierungskasten = p_Reduzierungskasten.Copy()


        End If

        If p_Adapterstufe IsNot Nothing Then


            AdapterStufe = p_Adapterstufe.Copy()


        End If

        'Die Verkabelung muss bestehend übernommen werden

        If p_Verkabelung IsNot Nothing Then


            Verkabelung = p_Verkabelung.Copy()

        Else

            ' Unlike the stages, Verkabelung is never left unset by this constructor: with no
            ' cabling passed, an empty one is created.
            Verkabelung = New Verkabelung


        End If


        ' Same power-factor floor as in the short constructor; the two blocks must stay in step.
        If Wechselrichter.LeistungsfaktorCosPhiMin_absolut > p_LeistungsfaktorCosPhi_absolut Then

            LeistungsfaktorCosPhi_absolut = CDec(Wechselrichter.LeistungsfaktorCosPhiMin_absolut)

            CosPhiWarnung = True

        Else

            LeistungsfaktorCosPhi_absolut = p_LeistungsfaktorCosPhi_absolut

            CosPhiWarnung = False

        End If


        Abriegelung_Wechselrichter_Prozent = p_Abriegelung_Wechselrichter_Prozent


        'Anschlussklemmen der ausgewählten Verschaltung übernehmen
        If p_arrAnschlussklemmen IsNot Nothing Then

            ' The terminal list is assigned directly, not through Copy like the stages, so this
            ' wiring and the caller hold the same list object.
            Me.m_arrAnschlussklemmen = p_arrAnschlussklemmen

        End If

    End Sub

#End Region

#Region "Vergleich von Objekten"

    ''' <summary>
    ''' Vergleich zweier Verschaltungen anhand ausgewählter Eigenschaften und Anwendung der Funktion Equals
    ''' </summary>
    Overloads Shared Function Equals(ByVal objA As Verschaltung, ByVal objB As Verschaltung) As Boolean

        ' Checks run in this order: module, inverter, inverter cabling, Y-plug stage, then the
        ' optional stages and the terminals. Neither argument may be Nothing, since their members
        ' are read directly.
        If Artikel.PVModul.Equals(objA.PVModul, objB.PVModul) Then

        Else
            Return False

        End If

        If Global.PVscout.Artikel.Wechselrichter.Equals(objA.Wechselrichter, objB.Wechselrichter) Then

        Else
            Return False

        End If

        If Global.PVscout.Artikel.Wechselrichter.EqualsVerkabelung(objA.Wechselrichter, objB.Wechselrichter) Then

        Else
            Return False

        End If

        ' YSteckerStufe has no Nothing guard here; it is passed to YStecker.Equals as it is.
        If Stufe.YStecker.Equals(objA.YSteckerStufe, objB.YSteckerStufe) Then

        Else
            Return False

        End If

        ' Optional stages are compared only when both sides have one. If just one side has the
        ' stage, the check is skipped and does not make the wirings unequal. And evaluates both
        ' operands, which only costs two Is Nothing tests.
        If Not objA.ModulverteilerStufe1 Is Nothing And Not objB.ModulverteilerStufe1 Is Nothing Then

            If Stufe.Modulverteiler.Equals(objA.ModulverteilerStufe1, objB.ModulverteilerStufe1) Then

            Else
                Return False

            End If

        End If

        If Not objA.ModulverteilerStufe2 Is Nothing And Not objB.ModulverteilerStufe2 Is Nothing Then

            If Stufe.Modulverteiler.Equals(objA.ModulverteilerStufe2, objB.ModulverteilerStufe2) Then

            Else
                Return False

            End If

        End If

        If Not objA.AdapterStufe Is Nothing And Not objB.AdapterStufe Is Nothing Then

            If Stufe.Adapter.Equals(objA.AdapterStufe, objB.AdapterStufe) Then

            Else
                Return False

            End If

        End If

        If Not objA.Verkabelung Is Nothing And Not objB.Verkabelung Is Nothing Then

            If Verkabelung.Equals(objA.Verkabelung, objB.Verkabelung) Then

            Else
                Return False

            End If

        End If

        If Not objA.DCFreischalterStufe Is Nothing And Not objB.DCFreischalterStufe Is Nothing Then

            If Stufe.Freischalter.Equals(objA.DCFreischalterStufe, objB.DCFreischalterStufe) Then

            Else
                Return False

            End If

        End If

        If Not objA.Reduzierungskasten Is Nothing And Not objB.Reduzierungskasten Is Nothing Then

            If Stufe.Reduzierer.Equals(objA.Reduzierungskasten, objB.Reduzierungskasten) Then

            Else
                Return False

            End If

        End If

        If Not objA.m_arrAnschlussklemmen Is Nothing And Not objB.m_arrAnschlussklemmen Is Nothing Then

            ' When either list has no Klemmen, the lists are compared as whole objects through the
            ' <> operator of Anschlussklemmenliste.
            If objA.m_arrAnschlussklemmen.Klemmen Is Nothing OrElse objB.m_arrAnschlussklemmen.Klemmen Is Nothing Then

                If objA.m_arrAnschlussklemmen <> objB.m_arrAnschlussklemmen Then
                    Return False
                End If

            Else

                ' Lists of different length are unequal; otherwise the entries are compared one
                ' by one.
                If objA.m_arrAnschlussklemmen.ToArray().GetLength(0) <> objB.m_arrAnschlussklemmen.ToArray().GetLength(0) Then
                    Return False
                End If

                ' Entries are read by index through the Anschlussklemmen property. An exception
                ' while comparing one entry is caught and ignored, so that pair is treated as
                ' equal and the loop moves on.
                For Y = 0 To objA.m_arrAnschlussklemmen.ToArray().GetLength(0) - 1

                    Try

                        If Not objA.Anschlussklemmen(Y) = objB.Anschlussklemmen(Y) Then
                            Return False
                        End If

                    Catch ex As Exception


                    End Try

                Next

            End If

        ElseIf objA.m_arrAnschlussklemmen Is Nothing And Not objB.m_arrAnschlussklemmen Is Nothing Or Not objA.m_arrAnschlussklemmen Is Nothing And objB.m_arrAnschlussklemmen Is Nothing Then
            'nur die bezogene Variable soll in der Prüfung berücksichtigt werden
            Return False

        End If


        ' Reached only when no check found a difference, including when both terminal lists are
        ' Nothing.
        Return True

    End Function

    ''' <summary>
    ''' Vergleich zweier Verschaltungen anhand ausgewählter Eigenschaften und Anwendung der Funktion Equals. Verkabelung wird dabei ignoriert!
    ''' </summary>
    Overloads Shared Function EqualsOhneVerkabelung(ByVal objA As Verschaltung, ByVal objB As Verschaltung) As Boolean

        ' Follows the same sequence as Equals, but without the inverter's EqualsVerkabelung check
        ' and the Verkabelung comparison. The distributor stages use
        ' Modulverteiler.EqualsOhneVerkabelung instead of Equals.
        If Artikel.PVModul.Equals(objA.PVModul, objB.PVModul) = True Then

        Else
            Return False

        End If

        If Global.PVscout.Artikel.Wechselrichter.Equals(objA.Wechselrichter, objB.Wechselrichter) Then

        Else
            Return False

        End If

        If Stufe.YStecker.Equals(objA.YSteckerStufe, objB.YSteckerStufe) Then

        Else
            Return False

        End If

        If Not objA.ModulverteilerStufe1 Is Nothing And Not objB.ModulverteilerStufe1 Is Nothing Then

            If Stufe.Modulverteiler.EqualsOhneVerkabelung(objA.ModulverteilerStufe1, objB.ModulverteilerStufe1) Then

            Else
                Return False

            End If

        End If

        If Not objA.ModulverteilerStufe2 Is Nothing And Not objB.ModulverteilerStufe2 Is Nothing Then

            If Stufe.Modulverteiler.EqualsOhneVerkabelung(objA.ModulverteilerStufe2, objB.ModulverteilerStufe2) Then

            Else
                Return False

            End If

        End If

        If Not objA.AdapterStufe Is Nothing And Not objB.AdapterStufe Is Nothing Then

            If Stufe.Adapter.Equals(objA.AdapterStufe, objB.AdapterStufe) Then

            Else
                Return False

            End If

        End If

        If Not objA.DCFreischalterStufe Is Nothing And Not objB.DCFreischalterStufe Is Nothing Then

            If Stufe.Freischalter.Equals(objA.DCFreischalterStufe, objB.DCFreischalterStufe) Then

            Else
                Return False

            End If

        End If

        If Not objA.Reduzierungskasten Is Nothing And Not objB.Reduzierungskasten Is Nothing Then

            If Stufe.Reduzierer.Equals(objA.Reduzierungskasten, objB.Reduzierungskasten) Then

            Else
                Return False

            End If

        End If

        ' Terminal lists are compared entry by entry whenever both exist and have Klemmen;
        ' otherwise they are compared as a whole.
        If Not objA.m_arrAnschlussklemmen Is Nothing And Not objB.m_arrAnschlussklemmen Is Nothing Then

            If objA.m_arrAnschlussklemmen.Klemmen Is Nothing OrElse objB.m_arrAnschlussklemmen.Klemmen Is Nothing Then
                ' Here the whole-list result is returned at once, because the terminal check is
                ' the last one in this method.
                Return Not (objA.m_arrAnschlussklemmen <> objB.m_arrAnschlussklemmen)
            End If

            If objA.m_arrAnschlussklemmen.ToArray().GetLength(0) <> objB.m_arrAnschlussklemmen.ToArray().GetLength(0) Then
                Return False
            End If

            ' As in Equals, a failing entry comparison is swallowed and counts as a match. For two
            ' lists of three entries each, Y takes the values 0, 1 and 2.
            For Y = 0 To objA.m_arrAnschlussklemmen.ToArray().GetLength(0) - 1

                Try

                    If Not objA.Anschlussklemmen(Y) = objB.Anschlussklemmen(Y) Then
                        Return False
                    End If

                Catch ex As Exception


                End Try

            Next

        ElseIf objA.m_arrAnschlussklemmen Is Nothing And Not objB.m_arrAnschlussklemmen Is Nothing Or Not objA.m_arrAnschlussklemmen Is Nothing And objB.m_arrAnschlussklemmen Is Nothing Then
            'nur die bezogene Variable soll in der Prüfung berücksichtigt werden
            Return False

        End If

        ' Also returned when both terminal lists are Nothing or only one-sided optional stages
        ' differ.
        Return True

    End Function

#End Region

End Class
End Namespace
