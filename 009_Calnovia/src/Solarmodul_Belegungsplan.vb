' Represents one module cell of the occupancy plan, with its row and column, drawing geometry,
' base and display colours, and active state. ToggleModulstatus keeps the cell's status in step
' with the shared exclusion list in globals.AuflastData, keyed as Unit_row_column.
' AktualisiereAnzeigefarbe then derives the display colour from the cell's own status, the status
' of surrounding cells in globals.AuflastData.ArrayModule and the AluGrid flag array, so it has to
' run after statuses change. The constructor reads the global colour key, so that key must be set
' before cells are created.
Imports Calnovia.Funktionen_Auflast

''' <summary>
''' Klasse für Daten zum Belegungsplan eines Moduls.
''' </summary>
''' <remarks></remarks>
Public Class Solarmodul_Belegungsplan

    Private mIdxReihe As Integer
    ''' <summary>
    ''' Reihenindex für Belegungsplan
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IdxReihe() As Integer
        Get
            Return Me.mIdxReihe
        End Get
        Set(ByVal value As Integer)
            Me.mIdxReihe = value
        End Set
    End Property

    Private mIdxSpalte As Integer
    ''' <summary>
    ''' Spaltenindex für Belegungsplan
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IdxSpalte() As Integer
        Get
            Return Me.mIdxSpalte
        End Get
        Set(ByVal value As Integer)
            Me.mIdxSpalte = value
        End Set
    End Property

    ''' <summary>
    ''' The array starts with one rectangle (upper bound 0), and the constructor widens it to two
    ''' for the AluGrid100 colour keys.
    ''' </summary>
    Private mRectM() As RectangleF = New RectangleF(0) {}
    Public Property RectM() As RectangleF()
        Get
            Return Me.mRectM
        End Get
        Set(ByVal value As RectangleF())
            Me.mRectM = value
        End Set
    End Property

    Private msplContAluGrid100 As SplitContainer
    Public Property splContAluGrid100() As SplitContainer
        Get
            Return Me.msplContAluGrid100
        End Get
        Set(ByVal value As SplitContainer)
            Me.msplContAluGrid100 = value
        End Set
    End Property

    ''' <summary>
    ''' This is the base colour assigned to the cell. AktualisiereAnzeigefarbe derives Anzeigefarbe
    ''' from it and overwrites that field on every call, so a colour change belongs here and not in
    ''' Anzeigefarbe.
    ''' </summary>
    Private mFarbe As enumColorsBelegung

    ''' <summary>
    ''' Graderte Farbe des Moduls
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Farbe() As enumColorsBelegung
        Get
            Return Me.mFarbe
        End Get
        Set(ByVal value As enumColorsBelegung)
            Me.mFarbe = value
        End Set
    End Property


    Private mAnzeigefarbe As enumColorsBelegung

    ''' <summary>
    ''' Die Farbe, in der das Modul angezeigt wird
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Anzeigefarbe() As enumColorsBelegung
        Get
            Return Me.mAnzeigefarbe
        End Get
        Set(ByVal value As enumColorsBelegung)
            Me.mAnzeigefarbe = value
        End Set
    End Property


    Private mMarkierfarbe As Color


    ''' <summary>
    ''' Die Farbe, die das Modul bei der Markierung bekommt
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Markierfarbe() As Color
        Get
            Return Me.mMarkierfarbe
        End Get
        Set(ByVal value As Color)
            Me.mMarkierfarbe = value
        End Set
    End Property

    ''' <summary>
    ''' Status drives both the exclusion list and the display colour. Setting it through this
    ''' property changes only the field and does not update lstAusgeschlosseneModule the way
    ''' ToggleModulstatus does.
    ''' </summary>
    Private mStatus As enumModulstatus

    Public Property Status() As enumModulstatus
        Get
            Return Me.mStatus
        End Get
        Set(ByVal value As enumModulstatus)
            Me.mStatus = value
        End Set
    End Property


    ''' <summary>
    ''' This display status is kept apart from Status, and no method in this class reads or changes
    ''' it.
    ''' </summary>
    Private mAnzeigeStatus As enumModulAnzeigestatus

    Public Property AnzeigeStatus() As enumModulAnzeigestatus
        Get
            Return Me.mAnzeigeStatus
        End Get
        Set(ByVal value As enumModulAnzeigestatus)
            Me.mAnzeigeStatus = value
        End Set
    End Property


    ''' <summary>
    ''' The x1/x2 and y1/y2 pairs are stored exactly as given. Nothing here orders them or links
    ''' them to RectM, PanelLocation or PanelSize.
    ''' </summary>
    Private mX1 As Double
    ''' <summary>
    ''' x-Koordinate für Belegungsplan
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property x1() As Double
        Get
            Return Me.mX1
        End Get
        Set(ByVal value As Double)
            Me.mX1 = value
        End Set
    End Property

    Private mX2 As Double
    ''' <summary>
    ''' x-Koordinate für Belegungsplan
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property x2() As Double
        Get
            Return Me.mX2
        End Get
        Set(ByVal value As Double)
            Me.mX2 = value
        End Set
    End Property

    Private mY1 As Double
    ''' <summary>
    ''' y-Koordinate für Belegungsplan
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property y1() As Double
        Get
            Return Me.mY1
        End Get
        Set(ByVal value As Double)
            Me.mY1 = value
        End Set
    End Property

    Private mY2 As Double
    ''' <summary>
    ''' y-Koordinate für Belegungsplan
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property y2() As Double
        Get
            Return Me.mY2
        End Get
        Set(ByVal value As Double)
            Me.mY2 = value
        End Set
    End Property

    Private mPanelLocation As Point
    ''' <summary>
    ''' Location für Panel der Modulfläche
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PanelLocation() As Point
        Get
            Return Me.mPanelLocation
        End Get
        Set(ByVal value As Point)
            Me.mPanelLocation = value
        End Set
    End Property


    Private mPanelSize As Size
    ''' <summary>
    ''' Size für Panel der Modulfläche
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PanelSize() As Size
        Get
            Return Me.mPanelSize
        End Get
        Set(ByVal value As Size)
            Me.mPanelSize = value
        End Set
    End Property


    Public Sub New()
        ' The three AluGrid100 keys need two rectangles per cell. ReDim without Preserve replaces
        ' the default one-element array with two empty rectangles, while any other key keeps the
        ' single rectangle.
        Select Case globals.AuflastData.SchluesselFarbgebung
            Case enumSchluesselFarbgebung.AluGrid100_AttikaKleiner50cm, enumSchluesselFarbgebung.AluGrid100_AttikaKleiner100cm, enumSchluesselFarbgebung.AluGrid100_AttikaAb100cm
                ReDim Me.mRectM(1)
        End Select
    End Sub

    ''' <summary>
    ''' Methode zur Verwaltung des Modulstatus und das Hinzufügen des Moduls zur lstAusgeschlosseneModule 
    ''' </summary>
    ''' <param name="par_OnlyDeactivate">Nur inaktive Module de-/aktivieren.</param>
    ''' <remarks></remarks>
    Public Sub ToggleModulstatus(Optional ByVal par_OnlyDeactivate As Boolean = False)
        ' The same key is added when the cell is deactivated and removed when it is reactivated.
        ' For example, row 2, column 5 gives Unit_2_5.
        Dim mKey As String = String.Format("Unit_{0}_{1}", Me.IdxReihe, Me.IdxSpalte)
        If Me.mStatus = enumModulstatus.aktiv Then
            Me.mStatus = enumModulstatus.inaktiv
            ' The Contains check stops the key from being listed twice when the list already holds
            ' it.
            If Not globals.AuflastData.lstAusgeschlosseneModule.Contains(mKey) Then
                globals.AuflastData.lstAusgeschlosseneModule.Add(mKey)
            End If
        ElseIf Not par_OnlyDeactivate Then
            Me.mStatus = enumModulstatus.aktiv
            If globals.AuflastData.lstAusgeschlosseneModule.Contains(mKey) Then
                globals.AuflastData.lstAusgeschlosseneModule.Remove(mKey)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Aktualisiert die Anzeigefarbe (Modulbegrenzungsfarbe blau)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AktualisiereAnzeigefarbe()
        ' Inactive cells always show black. An active cell next to an inactive one may drop one
        ' colour step, unless its colour is yellow.
        If Me.mStatus = enumModulstatus.aktiv Then
            If Me.IsBeeinflusstVonDeaktiviertemModul Then
                If Me.mFarbe = enumColorsBelegung.Gelb Then
                    Me.mAnzeigefarbe = enumColorsBelegung.Gelb
                Else

                    ' The flag array is indexed by the colour value minus one. A flag of 1 lowers
                    ' the display colour by one step, floored at 0; for example, base colour value
                    ' 3 with flag(2) = 1 shows colour value 2.
                    If globals.AuflastData.AequivalenteErsatzlastenAluGrid_Flag(Me.mFarbe - 1) = 1 Then
                        Me.mAnzeigefarbe = CType(Math.Max(Me.mFarbe - 1, 0), enumColorsBelegung)
                    Else
                        Me.mAnzeigefarbe = Me.mFarbe
                    End If
                End If

            Else
                ' A cell with no inactive cell around it shows its base colour.
                Me.mAnzeigefarbe = Me.mFarbe
            End If
        Else
            Me.mAnzeigefarbe = enumColorsBelegung.Schwarz
        End If
    End Sub


    Public Function IsBeeinflusstVonDeaktiviertemModul() As Boolean
        Dim result As Boolean

        ' Scans the 3 x 3 block around the cell, including the diagonals and the cell itself, and
        ' reads ArrayModule only for indices that pass IsValidModul. The cell's own status would
        ' count as well, but AktualisiereAnzeigefarbe calls this only for active cells.
        For i As Integer = Me.mIdxReihe - 1 To Me.mIdxReihe + 1
            For j As Integer = Me.mIdxSpalte - 1 To Me.mIdxSpalte + 1
                If IsValidModul(i, j) Then
                    If Calnovia.globals.AuflastData.ArrayModule(i, j).Status = enumModulstatus.inaktiv Then
                        ' Returns as soon as the first inactive cell is found.
                        Return True
                    End If
                End If
            Next
        Next
        ' This is reached only when no inactive cell was found, and result still holds its default
        ' False.
        Return result
    End Function
End Class
