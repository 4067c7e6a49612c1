Imports Galnelio.Verschattung
Imports Galnelio.Sprache.ControlMultiLanguageLib
Imports Galnelio.Helper
Imports Galnelio.Sprache

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
#Region "Attribute"
#End Region

#Region "Funktionen"
    Private Function LesePvGeneratorEinheitenEin(einheiten As List(Of Data.IGeneratoreinheit), pvms As List(Of Controls.PVModul)) As List(Of Controls.IGeneratorEinheit)
        Dim output = New List(Of Controls.IGeneratorEinheit)
        For Each einheit As Data.IGeneratoreinheit In einheiten
            output.Add(einheit.getControl(pvms))
        Next

        ' The follow-up call runs in its own loop, so it happens only after every stored unit
        ' has been turned into a control.
        For Each cont As Controls.IGeneratorEinheit In output
            cont.NachEinlesenAufrufen(pvms)
        Next

        Return output
    End Function
    Private Function getModule(list As List(Of Data.PVModul), pvms As List(Of Controls.PVModul)) As List(Of Controls.PVModul)
        Dim output1 = New List(Of Controls.PVModul)
        For Each m As Data.PVModul In list

            For Each mp As Controls.PVModul In pvms
                ' Matches by ID and takes only the first placed module with that ID. Stored
                ' modules with no match are left out, so the result can be shorter than the
                ' list and follows its order.
                If m.ID = mp.ID Then
                    output1.Add(mp)
                    Exit For
                End If
            Next
        Next
        Return output1
    End Function
    ''' <summary>
    ''' Funktion verwendet Standartwerte. Bitte auf den Funktionsaufruf mit Übergabeparameter wechseln, Kann genauer geprüft werden ob Module fehlerhaft sind.
    ''' </summary>
    ''' <param name="p_DatenDachzeichnung"></param>
    ''' <remarks></remarks>
    ''' <obsolete></obsolete>
    <Obsolete("Funktion verwendet Standartwerte. Bitte auf den Funktionsaufruf mit Übergabeparameter wechseln, Kann genauer geprüft werden ob Module fehlerhaft sind.")>
    Public Sub FehlerhafteModuleEinlesen(p_DatenDachzeichnung As Data.Dachzeichnung)
        ' Uses 300 mm for p_KragArm_mm and 10 mm for the end clamp. The alignment comes from
        ' the first roof construction, so that list must not be empty.
        Me.FehlerhafteModuleEinlesen(p_DatenDachzeichnung, 300, 10, Me.ListeDachkonstruktion(0).VertikaleDkAusrichtung)
    End Sub
    ''' <summary>
    ''' Diese Funktion stellt die fehlerhaften Module wieder her.
    ''' </summary>
    ''' <param name="p_DatenDachzeichnung">Die Liste mit den Modulen aus der Datenbank.</param>
    ''' <param name="p_KragArm_mm">Länge ausgehend vom Moduleckpunkt in dem Modul an den Modulanschlusspunkt endet.</param>
    ''' <param name="p_endKlemmenAbstand_mm">Die Endklemmung ist eine Vorrichtung zum Halten des Moduls. Der Mindestabstand beträgt 10mm.</param>
    ''' <remarks>Dieser Funktion sind keine Werte hinterlegt um Funktionsaufrufe auf Variabel zu ändern.</remarks>
    Public Sub FehlerhafteModuleEinlesen(p_DatenDachzeichnung As Data.Dachzeichnung, p_KragArm_mm As Decimal, p_endKlemmenAbstand_mm As Decimal, p_relevanteDkAusrichtungVertikal As Boolean)
        ' When the drawing data is Nothing, modules stay controllable and the screen is not
        ' updated.
        If p_DatenDachzeichnung IsNot Nothing Then
            For Each modu As Controls.PVModul In Me.ListePVModule
                modu.ChangeControllable(False)
            Next

            Me.FehlerhafteModuleEinlesen(p_KragArm_mm, p_endKlemmenAbstand_mm, p_relevanteDkAusrichtungVertikal)
            Me.UpdateScreen(Me.parentRoof)
        End If
    End Sub
    Public Overloads Function AddModul(modul As Controls.PVModul, Optional p_roofeinlesen As Boolean = False) As Boolean
        Try
            If Me.m_ListePVModule Is Nothing Then
                m_ListePVModule = New List(Of Controls.PVModul)()
            End If
            ' Name and index both read Count before Add. The name suffix is one-based and the
            ' index zero-based: the third module gets suffix 3 and index 2.
            modul.Name = Me.LanguageItems.getItemOrText(13814, LanguageItems.RoofComplete, Me.Name) & (m_ListePVModule.Count + 1)
            modul.index = Me.m_ListePVModule.Count
            Me.m_ListePVModule.Add(modul)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region


End Class
