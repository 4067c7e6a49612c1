' Builds the bill of materials for the AluGrid100 Plus mounting system from a roof drawing, and
' checks whether a PV module may be used with it. Construction is handed to AluGrid100, and the
' load constructor passes True as an extra fifth argument. getStueckliste takes the base class's
' general positions first and then appends one item from each helper in a fixed order, skipping
' helpers that return Nothing. Each helper looks up its article through AluGrid100Funktionen and
' returns Nothing when no article is found or the count is zero. Counts come either from the
' number of modules or from the rails marked as Modultragprofil.
Namespace PVscout.Gestellsystem.Calnovia
''' <summary>
''' Klasse zum Verwalten der Alugrid100Plus-Berechnungen sowie die entsprechende Erzeugung von Stücklisten etc (Calnovia)
''' </summary>
Partial Public Class AluGrid100Plus
    Inherits AluGrid100

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Copy constructor that hands the template to the base copy constructor; Copy relies on it to
    ''' keep the AluGrid100Plus type.
    ''' </summary>
    Public Sub New(ByVal p_Vorlage As AluGrid100Plus)
        MyBase.New(p_Vorlage)
    End Sub


    ''' <summary>
    ''' Konstruktor für die Klasse AluGrid100Plus
    ''' </summary>
    ''' <param name="p_PvModul">Aktuell verwendetes PVModul</param>
    ''' <param name="p_Aufstaenderungswinkel">The aufstaenderungswinkel.</param>
    ''' <param name="p_Winddruck_kN_pro_m2">Winddruck in kN/m2</param>
    ''' <param name="p_SchneelastAmBoden_kN_pro_m2">Schneelast am Boden in kN/m2</param>
    Public Sub New(ByVal p_PvModul As Galnelio.Artikel.PVModul, ByVal p_Aufstaenderungswinkel As Global.Calnovia.Montagesysteme.AluGrid100.Berechnungen.Aufstaenderungswinkel, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal)
        ' This is the only constructor here that passes an extra True argument to the base
        ' constructor.
        MyBase.New(p_PvModul, p_Aufstaenderungswinkel, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, True)
    End Sub

    ''' <summary>
    ''' Kopiert diese Instanz der Klasse AluGrid100Plus
    ''' </summary>
    Public Overrides Function Copy() As Object
        ' Copies go through the copy constructor, so a copy is again an AluGrid100Plus and not a
        ' plain AluGrid100.
        Return New AluGrid100Plus(Me)
    End Function
    Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
        Dim lst As New Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
        ' This is a late conversion from Object, so a drawing of any other type fails here at run
        ' time with an InvalidCastException.
        Dim dz As PVscout.Dachzeichnung.DatenDachzeichnung = p_Dachzeichung

        ' The base class's general positions always come first in the list, ahead of every item
        ' appended below.
        lst.AddRange(allgemeineStuecklistenPositionenAlugrid(dz))


        ' Each helper returns Nothing when it has no item to contribute, so only real positions
        ' are added and the list keeps this call order.
        Dim posBallastschacht As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem = getBallastschaechte(dz)
        If Not posBallastschacht Is Nothing Then
            lst.Add(posBallastschacht)
        End If

        Dim posDeckel As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem = getBallastschachtendbleche(dz)
        If Not posDeckel Is Nothing Then
            lst.Add(posDeckel)
        End If


        Dim posModulauflagerOben As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem = getModulauflagerObenItem(dz)
        If Not posModulauflagerOben Is Nothing Then
            lst.Add(posModulauflagerOben)
        End If


        Dim posBefestigungsklammer As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem = getBefestigungsklammer(dz)
        If Not posBefestigungsklammer Is Nothing Then
            lst.Add(posBefestigungsklammer)
        End If

        'posBefestigungsKlammerModultragProfil
        'Wird mit der Befestigungsklammer berechnet
        Dim posBefestigungsKlammerModultragProfil As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem = getBefestigungsKlammerModultragProfil(dz)
        If Not posBefestigungsKlammerModultragProfil Is Nothing Then
            lst.Add(posBefestigungsKlammerModultragProfil)
        End If

        Dim posModultragProfil As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem = getModultragProfil(dz)
        If Not posModultragProfil Is Nothing Then
            lst.Add(posModultragProfil)
        End If

        Dim posModulklemme As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem = getModulklemmeItem(dz)
        If Not posModulklemme Is Nothing Then
            lst.Add(posModulklemme)
        End If


        Dim pos As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem = getProKlip(dz)
        If Not pos Is Nothing Then
            lst.Add(pos)
        End If

        Dim posZange As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem = getZange(dz)
        If Not posZange Is Nothing Then
            lst.Add(posZange)
        End If

        Return lst
    End Function
    ''' <summary>
    ''' The count is a fixed eight clamps per module, so 12 modules give 96 clamps. An empty module
    ''' list gives 0, and then no clamp position is produced.
    ''' </summary>
    Private Function getAnzahlModulKlemmen(ByVal dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Integer
        Return dz.ListePVModule.Count * 8
    End Function

    Private Function getModulklemmeItem(ByVal dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem
        Dim anzahl As Integer
        Dim kl As Global.Calnovia.Artikel.Klemme

        anzahl = getAnzahlModulKlemmen(dz)

        ' The clamp is chosen by module thickness in mm, converted to Double. The drawing's module
        ' must be a Galnelio.Artikel.PVModul, or the CType fails.
        kl = Global.PVscout.Gestellsystem.Calnovia.AluGrid100Funktionen.getModulklemme(
          CDbl(CType(dz.PVModul, Galnelio.Artikel.PVModul).Dicke_mm))

        Dim pos As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem = Nothing

        ' A position is built only when a clamp article was found and the count is positive;
        ' otherwise the method returns Nothing.
        If Not kl Is Nothing Then

            If anzahl > 0 Then

                pos = New Galnelio.Stueckliste.BillOfMaterialsItem(-1,
                                                                        anzahl,
                                                                        kl.Verpackungseinheit,
                                                                        kl,
                                                                        dz.ID)
            End If
        End If

        Return pos
    End Function

    'posBefestigungsKlammerModultragProfil
    'Wird mit der Befestigungsklammer berechnet
    Private Function getBefestigungsKlammerModultragProfil(ByVal dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem
        Dim anzahl As Integer
        Dim Befestigungsklammer_Modultragprofil As Global.Calnovia.Artikel.Unterkonstruktion

        ' There is one bracket per module support profile, because the count is taken from the
        ' same rail count.
        anzahl = getAnzahlBefestigunsklammerModultragProfil(dz)

        ' The bracket article does not depend on the drawing; only its quantity does.
        Befestigungsklammer_Modultragprofil = Global.PVscout.Gestellsystem.Calnovia.AluGrid100Funktionen.getBefestigungsKlammerModultragProfil

        Dim pos As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem = Nothing
        If Not Befestigungsklammer_Modultragprofil Is Nothing Then

            If anzahl > 0 Then
                pos = New Galnelio.Stueckliste.BillOfMaterialsItem(-1,
                                                                        anzahl,
                                                                        Befestigungsklammer_Modultragprofil.Verpackungseinheit,
                                                                        Befestigungsklammer_Modultragprofil,
                                                                        dz.ID)
            End If
        End If

        Return pos


    End Function

    Private Function getModultragProfil(ByVal dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem
        Dim anzahl, winkel_grad As Integer
        Dim sch As Global.Calnovia.Artikel.Schiene

        anzahl = getAnzahlModultragprofil(dz)

        ' The angle is read through the Berechnungen property, which builds a new
        ' BerechnungenAlugrid100Plus on each access.
        winkel_grad = Berechnungen.Aufstaenderungswinkel_Wert_Grad

        ' The profile is selected by mounting angle and module length. CInt rounds the length to
        ' the nearest integer, with ties going to the even number.
        sch = Global.PVscout.Gestellsystem.Calnovia.AluGrid100Funktionen.getModultragProfilAluGrid100Plus(winkel_grad, CInt(dz.PVModul.Laenge_mm))

        Dim pos As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem = Nothing

        If Not sch Is Nothing Then

            ' This is the same test as anzahl > 0, so a count of zero or less gives no position.
            If Not anzahl <= 0 Then

                pos = New Galnelio.Stueckliste.BillOfMaterialsItem(-1,
                                                                        anzahl,
                                                                        sch.Verpackungseinheit,
                                                                        sch,
                                                                        dz.ID)
            End If
        End If

        Return pos
    End Function

    'posBefestigungsKlammerModultragProfil
    'Wird mit der Befestigungsklammer berechnet
    Private Function getAnzahlBefestigunsklammerModultragProfil(ByVal dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Integer
        ' The bracket count equals the profile count; for example, 5 Modultragprofil rails give 5
        ' brackets.
        Return getAnzahlModultragprofil(dz)
    End Function

    Private Function getAnzahlModultragprofil(ByVal dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Integer
        Dim anz As Integer = 0
        ' Only rails whose ArtDerSchiene equals Modultragprofil are counted. The empty Then branch
        ' skips every other rail, and a drawing with no rails gives 0.
        For Each sch As Galnelio.Dachzeichnung.Data.Rail In dz.ListeSchienen
            ' wenn schiene als modultragprofil abgeleitet, also durch tragschiene ersetzt
            If sch.ArtDerSchiene <> Galnelio.Dachzeichnung.enumArtDerSchiene.Modultragprofil Then

            Else
                anz += 1 'andernfalls modultragprofil, also "normal" berechnen

            End If
        Next
        Return anz
    End Function

    ''' <summary>
    ''' The base approval is required first. Because of AndAlso, the profile lookup by angle and
    ''' module length runs only when that check passes, and the module is approved only if the found
    ''' profile has a length above 0.
    ''' </summary>
    Protected Overrides Function ModulFuerAluGrid100Zugelassen(ByVal value As Galnelio.Artikel.PVModul) As Boolean
        Dim bZugelassen As Boolean

        bZugelassen = MyBase.ModulFuerAluGrid100Zugelassen(value)
        ' für Alugrid100 Plus muss zusätzlich ein Modultragprofil passender Länge vorhanden sein
        bZugelassen = bZugelassen AndAlso Global.PVscout.Gestellsystem.Calnovia.AluGrid100Funktionen.getModultragProfilAluGrid100Plus_Laenge_mm(Global.PVscout.Gestellsystem.Calnovia.AluGrid100Funktionen.getModultragProfilAluGrid100Plus_Artnum(Berechnungen.Aufstaenderungswinkel_Wert_Grad, CInt(value.Laenge_mm))) > 0
        Return bZugelassen
    End Function

    Public Overrides ReadOnly Property Berechnungen As Global.Calnovia.Montagesysteme.AluGrid100.Berechnungen
        Get
            ' A new calculation object is built on each access from the current Modul and
            ' Aufstaenderungswinkel, so changes to them show up at once.
            Return New Global.Calnovia.Montagesysteme.AluGrid100.BerechnungenAlugrid100Plus(Modul, Aufstaenderungswinkel)
        End Get
    End Property

    Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld
        Get
            ' Each access returns a new StatischesModulfeldAluGrid100Plus.
            Return New StatischesModulfeldAluGrid100Plus()
        End Get
    End Property

End Class
End Namespace
