' Builds the bill of materials for the AluGrid Plus system and decides which PV modules it
' accepts. getStueckliste lets the base class add its general positions into the list. When the
' drawing has a BedarfsListe, it then adds two positions, each with one piece per middle clamp:
' the module support profile from Berechnungen and the bracket read from the Calnovia database by
' its fixed article number. Module approval replaces the base rule with three checks: a
' WindsafeBlech must be present, the module thickness must be within range, and the frame must not
' be GARLEREN.
Namespace PVscout.Gestellsystem.Calnovia
''' <summary>
''' Klasse zum Verwalten der Alugrid-Berechnungen sowie die entsprechende Erzeugung von Stücklisten etc
''' </summary>
Partial Public Class AluGridPlus
    Inherits AluGrid
    ' Artikelnummer der Befestigungsklammer des Modultragprofils (Datenbank_Calnovia_Unterkonstruktion.dat).
    Private Const c_ArtNrBefestigungsklammerModultragprofil As String = "AG-BKMT"

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' AluGrid+ aus einem AluGrid (mit dessen Modul, Berechnungen und Lasten).
    ''' </summary>
    Public Sub New(ByVal p_AluGrid As AluGrid)
        ' Builds an AluGridPlus from any AluGrid; Copy also uses this constructor.
        MyBase.New(p_AluGrid)
    End Sub



    Public Overrides Function Copy() As Object
        ' The cast selects the AluGrid constructor, and the result is again an AluGridPlus.
        Return New AluGridPlus(CType(Me, AluGrid))
    End Function
    Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
        Dim lst As New Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
        Dim dz As PVscout.Dachzeichnung.DatenDachzeichnung = p_Dachzeichung
        Dim pos As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem

        ' The base method adds its positions directly into lst instead of returning them.
        allgemeineStuecklistenPositionenAlugrid(lst, dz)

        Dim bl As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe
        bl = dz.BedarfsListe

        ' Without a BedarfsListe, only the general positions are returned.
        If Not bl Is Nothing Then

            ' The quantity is the number of middle clamps, so 40 middle clamps give 40 profiles
            ' and, below, 40 brackets. The third argument is a fixed 1 here.
            pos = New Galnelio.Stueckliste.BillOfMaterialsItem(-1,
                                                                    bl.AnzahlMittelklemmen_St,
                                                                    1,
                                                                    Berechnungen.Modultragprofil.Artikel,
                                                                    dz.ID)
            lst.Add(pos)


            pos = New Galnelio.Stueckliste.BillOfMaterialsItem(-1,
                                                                    bl.AnzahlMittelklemmen_St,
                                                                    1,
                                                                    ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia(c_ArtNrBefestigungsklammerModultragprofil),
                                                                    dz.ID)
            lst.Add(pos)

        End If


        Return lst

    End Function


    Protected Overrides Function ModulFuerAluGridZugelassen(ByVal p_Berechnungen As Global.Calnovia.Montagesysteme.AluGrid.Berechnungen) As Boolean
        ' Without a WindsafeBlech in the calculations, the module is rejected before any other
        ' check.
        If p_Berechnungen.WindsafeBlech Is Nothing Then
            Return False
        End If
        ' nur für Module mit einer Höhe zwischen 30 mm und 51 mm
        If p_Berechnungen.PvModul.Dicke_mm < 30 OrElse p_Berechnungen.PvModul.Dicke_mm > 51 Then
            Return False
        End If
        ' keine Garleren Module
        If p_Berechnungen.PvModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.GARLEREN Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld
        Get
            ' Each access returns a new StatischesModulfeldAluGridPlus.
            Return New StatischesModulfeldAluGridPlus()
        End Get
    End Property

End Class
End Namespace
