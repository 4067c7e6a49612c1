''' <summary>
''' Edits the mounting-system settings for one roof inside a FrmGestellsystem form.
''' GestellsystemAufGUISchreiben loads an existing BaseGestellsystem into the controls and shows or
''' hides the tilt, row-spacing and clamp-spacing fields according to the roof type and the inner
''' system type. erstelleGestellsystemVonGUI then builds a new MelvaTo_OneFitsAll from those
''' controls and the current roof. The Parent form is shared state that almost every member reads
''' for the roof type, the PV module and the sun-angle field, so it must be assigned before either
''' method runs. Whenever the tilt changes, AnstellwinkelSchreiben recomputes the displayed module
''' spacings.
''' </summary>
Public Class UserGestellsystemDummy
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    ''' <summary>
    ''' Backing store for Parent; every Me.Parent below resolves to this value, which stays Nothing
    ''' until the Parent property is set.
    ''' </summary>
    Private m_Parent As FrmGestellsystem

    Public Sub GestellsystemAufGUISchreiben(ByVal p_Gestellsystem As PVscout.Dachzeichnung.BaseGestellsystem, ByVal p_SonnenEinfallwinkelGrad As Integer, ByVal p_VorGewaehlteDacheineckung As Galnelio.Typ.Dacheindeckung) Implements Galnelio.IUserGestellsystemTyp.GestellsystemAufGUISchreiben
        Me.labVorwort.Text = PVscout.Sprache.Sprache.getText("GestellsystemVorwort")

        If Object.Equals(Galnelio.Typ.Dachart.FLACHDACH, CType(Me.Parent, FrmGestellsystem).Dachart) Then
            Me.labHinweisZurArtDesGestellsystem.Text = PVscout.Sprache.Sprache.getText("HinweisGestellsystemFlachdach")
            Me.labAnstellwinkel_grad.Visible = True
            Me.numAnstellwinkel_grad.Visible = True
            Me.labAnstellwinkel_gradEinheit.Visible = True
            Me.labAngabeDesModulabstand.Visible = True
            Me.labAngabeDesModulabstand_Wert.Visible = True
            Me.labAngabeDesModulabstand_Unit.Visible = True
            Me.labAngabeDesModulabstandQuer.Visible = True
            Me.labAngabeDesModulabstandQuer_Wert.Visible = True
            Me.labAngabeDesModulabstandQuer_Unit.Visible = True
            ' This assignment can raise ValueChanged, which computes spacings with the sun angle
            ' still held by the form; the sun angle is set only afterwards, and the recalculation
            ' further down uses the final value. NumericUpDown throws if the tilt lies outside the
            ' control's Minimum/Maximum.
            Me.numAnstellwinkel_grad.Value = p_Gestellsystem.Anstellwinkel_grad

            ' A sun angle of 0 is treated as not given: the default from ModPVscout is shown and
            ' also written back into the passed system, while a non-zero angle is only shown.
            If p_SonnenEinfallwinkelGrad = 0 Then
                CType(Me.Parent, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = ModPVscout.getSonnenEinfallsWinkel_grad()
                p_Gestellsystem.SonnenEinfallwinkel_grad = ModPVscout.getSonnenEinfallsWinkel_grad()
            Else
                CType(Me.Parent, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = p_SonnenEinfallwinkelGrad
            End If

            ' AnstellwinkelSchreiben reads the module's length and width, so it runs only when the
            ' form holds a module.
            If Me.Parent IsNot Nothing AndAlso CType(Me.Parent, FrmGestellsystem).PVModul IsNot Nothing Then
                AnstellwinkelSchreiben(CInt(Me.numAnstellwinkel_grad.Value), CInt(CType(Me.Parent, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value))
            End If
        Else
            Me.labHinweisZurArtDesGestellsystem.Text = PVscout.Sprache.Sprache.getText("HinweisFlaecheGewaehlteDacheindeckung")
            Me.labAnstellwinkel_grad.Visible = False
            Me.numAnstellwinkel_grad.Visible = False
            Me.labAnstellwinkel_gradEinheit.Visible = False
            Me.labAngabeDesModulabstand_Wert.Visible = False
            Me.labAngabeDesModulabstand.Visible = False
            Me.labAngabeDesModulabstand_Unit.Visible = False
            Me.labAngabeDesModulabstandQuer.Visible = False
            Me.labAngabeDesModulabstandQuer_Wert.Visible = False
            Me.labAngabeDesModulabstandQuer_Unit.Visible = False
        End If

        ' When no system is passed, the spacing fields keep whatever visibility they had before.
        If p_Gestellsystem IsNot Nothing Then
            ' The three millimetre spacing fields apply only to the single-layer EinlagigMelvaTo
            ' system; erstelleGestellsystemVonGUI reads them back in its non-flat-roof branch.
            If TypeOf p_Gestellsystem.IGestellsystem Is PVscout.Gestellsystem.EinlagigMelvaTo Then
                Me.labHorizontalerAbstand.Visible = True
                Me.labHorizontalerAbstandUnit_mm.Visible = True
                Me.numHorizontalerAbstand_mm.Visible = True
                Me.labVertikalerAbstand.Visible = True
                Me.labVertikalerAbstandUnit_mm.Visible = True
                Me.numVertikalerAbstand_mm.Visible = True
                Me.labEndklemmabstand.Visible = True
                Me.labEndklemmabstandUnit.Visible = True
                Me.numEndklemmabstand_mm.Visible = True

                ' The system stores metres and the fields show millimetres, e.g. 0.02 m becomes 20
                ' mm.
                Me.numVertikalerAbstand_mm.Value = TryCast(p_Gestellsystem.IGestellsystem, PVscout.Gestellsystem.EinlagigMelvaTo).VertikalAbstand_m(True) * 1000D
                Me.numHorizontalerAbstand_mm.Value = TryCast(p_Gestellsystem.IGestellsystem, PVscout.Gestellsystem.EinlagigMelvaTo).HorizontalAbstand_m(True) * 1000D
                Me.numEndklemmabstand_mm.Value = TryCast(p_Gestellsystem.IGestellsystem, PVscout.Gestellsystem.EinlagigMelvaTo).EndklemmAbstand_m * 1000D
            Else
                Me.labHorizontalerAbstand.Visible = False
                Me.labHorizontalerAbstandUnit_mm.Visible = False
                Me.numHorizontalerAbstand_mm.Visible = False
                Me.labVertikalerAbstand.Visible = False
                Me.labVertikalerAbstandUnit_mm.Visible = False
                Me.numVertikalerAbstand_mm.Visible = False
                Me.labEndklemmabstand.Visible = False
                Me.labEndklemmabstandUnit.Visible = False
                Me.numEndklemmabstand_mm.Visible = False
            End If
        End If
    End Sub

    Private Function erstelleGestellsystemVonGUI(ByVal p_DatenVonOberflaecheUbernehmen As Boolean) As PVscout.Dachzeichnung.BaseGestellsystem Implements Galnelio.IUserGestellsystemTyp.erstelleGestellsystemVonGUI
        Dim mDatenDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung
        Dim mErzeugtesGestellsystem As PVscout.Dachzeichnung.BaseGestellsystem

        ' Each call returns a fresh object of this one type; only its inner system depends on the
        ' roof type.
        mErzeugtesGestellsystem = New PVscout.BaseGestellsystem.MelvaTo_OneFitsAll()
        ' The current roof supplies the PV module and the roof pitch passed to
        ' erzeugeIGestellsystem.
        mDatenDachzeichnung = CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)

        ' The tilt field is visible only on flat roofs, as set by GestellsystemAufGUISchreiben, so
        ' other roofs always get a tilt of 0.
        If Me.numAnstellwinkel_grad.Visible Then
            mErzeugtesGestellsystem.Anstellwinkel_grad = CInt(Me.numAnstellwinkel_grad.Value)
        Else
            mErzeugtesGestellsystem.Anstellwinkel_grad = 0
        End If

        ' When the form's sun-angle field is disabled, the new object keeps the sun angle it was
        ' constructed with.
        If CType(Me.Parent, FrmGestellsystem).numSonnenEinfallwinkel_grad.Enabled Then
            mErzeugtesGestellsystem.SonnenEinfallwinkel_grad = CInt(CType(Me.Parent, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value)
        End If

        If CType(Me.Parent, FrmGestellsystem).Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
            ' Flat roofs get the tilted-rack system, with fixed values in the three positions
            ' where the other branch passes the horizontal, vertical and end-clamp spacing.
            CType(mErzeugtesGestellsystem, PVscout.BaseGestellsystem.MelvaTo_OneFitsAll).erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.AufstaenderungWinkel, CType(CType(mDatenDachzeichnung, Galnelio.Dachzeichnung.Data.Dachzeichnung).PVModul, Galnelio.Artikel.PVModul), mErzeugtesGestellsystem.SonnenEinfallwinkel_grad, mErzeugtesGestellsystem.Anstellwinkel_grad, CType(mDatenDachzeichnung, Galnelio.Dachzeichnung.Data.Dachzeichnung).DachNeigung_grad, 22, 22, 22)
        Else
            ' The spacing values are read as millimetres straight from the fields, which
            ' GestellsystemAufGUISchreiben filled from an EinlagigMelvaTo.
            CType(mErzeugtesGestellsystem, PVscout.BaseGestellsystem.MelvaTo_OneFitsAll).erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem, CType(CType(mDatenDachzeichnung, Galnelio.Dachzeichnung.Data.Dachzeichnung).PVModul, Galnelio.Artikel.PVModul), mErzeugtesGestellsystem.SonnenEinfallwinkel_grad, mErzeugtesGestellsystem.Anstellwinkel_grad, CType(mDatenDachzeichnung, Galnelio.Dachzeichnung.Data.Dachzeichnung).DachNeigung_grad, CDbl(Me.numHorizontalerAbstand_mm.Value), CDbl(Me.numVertikalerAbstand_mm.Value), CDbl(Me.numEndklemmabstand_mm.Value))
        End If

        Return mErzeugtesGestellsystem
    End Function

    'Zeigt den aktuellen Anstellwinkel im Formular an
    Public Sub initAnstellwinkel(ByVal p_winkel As Integer) Implements Galnelio.IUserGestellsystemTyp.initAnstellwinkel
        Me.numAnstellwinkel_grad.Value = +p_winkel
    End Sub

    Public Property Parent As FrmGestellsystem Implements Galnelio.IUserGestellsystemTyp.Parent
        Get
            Return m_Parent
        End Get
        Set(ByVal value As FrmGestellsystem)
            m_Parent = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the control itself, so callers holding only the interface can place it in the form.
    ''' </summary>
    Public ReadOnly Property MainControl As Galnelio.UserControl Implements Galnelio.IUserGestellsystemTyp.MainControl
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Keeps the spacing labels in step with every tilt change, whether typed by the user or set in
    ''' code.
    ''' </summary>
    Private Sub numAnstellwinkel_grad_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numAnstellwinkel_grad.ValueChanged
        If Me.Parent IsNot Nothing Then
            If CType(Me.Parent, FrmGestellsystem).PVModul IsNot Nothing Then
                AnstellwinkelSchreiben(CInt(Me.numAnstellwinkel_grad.Value), CInt(CType(Me.Parent, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Computes the free gap between module rows twice, first along the module length for
    ''' labAngabeDesModulabstand_Wert, then along its width for the cross label, each as the shading
    ''' minimum distance minus the height the tilted module occupies.
    ''' </summary>
    Public Sub AnstellwinkelSchreiben(ByVal p_Modulanstellwinkel As Integer, ByVal p_Sonneneinfallswinkel As Integer)
        Dim mModulhoehe_m As Double
        Dim mModulabstand_m As Double
        Dim mMindestabstand_m As Double
        Dim mMindestabstandGenau_m As Double
        Dim mModulSize1_mm As Size
        Dim mModulSize2_mm As Size

        mMindestabstandGenau_m = Calnovia.Statik.Aufstaenderung.Verschattungsberechnung.GetMindestabstand_m(CDbl(CType(Me.Parent, FrmGestellsystem).PVModul.Laenge_mm), 0, p_Modulanstellwinkel, p_Sonneneinfallswinkel)
        ' Rounds to two decimals through a string; ToString and CDbl both use the current culture,
        ' so e.g. 3.456 becomes 3.46.
        mMindestabstand_m = CDbl(mMindestabstandGenau_m.ToString("0.00"))
        mModulSize1_mm = New Size(CInt(CType(Me.Parent, FrmGestellsystem).PVModul.Laenge_mm), CInt(CType(Me.Parent, FrmGestellsystem).PVModul.Breite_mm))
        mModulSize2_mm = Calnovia.Statik.Aufstaenderung.Verschattungsberechnung.GetModulSize_mm(mModulSize1_mm, p_Modulanstellwinkel, True)
        ' Converts the projected height from millimetres to metres, e.g. 850 mm gives 0.85 m, so a
        ' 3.46 m minimum leaves 2.61 m, shown as "2.6".
        mModulhoehe_m = mModulSize2_mm.Height * 0.001
        mModulabstand_m = mMindestabstand_m - mModulhoehe_m
        Me.labAngabeDesModulabstand_Wert.Text = mModulabstand_m.ToString("0.0")

        ' Second pass for the cross direction, using the module width for the shading distance and
        ' GetModulSize_mm with False instead of True.
        mMindestabstandGenau_m = Calnovia.Statik.Aufstaenderung.Verschattungsberechnung.GetMindestabstand_m(CDbl(CType(Me.Parent, FrmGestellsystem).PVModul.Breite_mm), 0, p_Modulanstellwinkel, p_Sonneneinfallswinkel)
        mMindestabstand_m = CDbl(mMindestabstandGenau_m.ToString("0.00"))
        mModulSize2_mm = New Size(CInt(CType(Me.Parent, FrmGestellsystem).PVModul.Laenge_mm), CInt(CType(Me.Parent, FrmGestellsystem).PVModul.Breite_mm))
        mModulSize1_mm = Calnovia.Statik.Aufstaenderung.Verschattungsberechnung.GetModulSize_mm(mModulSize2_mm, p_Modulanstellwinkel, False)
        mModulhoehe_m = mModulSize1_mm.Height * 0.001
        mModulabstand_m = mMindestabstand_m - mModulhoehe_m
        Me.labAngabeDesModulabstandQuer_Wert.Text = mModulabstand_m.ToString("0.0")
    End Sub
End Class
