Imports Galnelio.Dachzeichnung.Controls

Namespace Controls

Partial Class Dachkonstruktion

        ''' <summary>
        ''' The corner of the element in cm that its data's corners are laid from: its place (Position_cm, left edge and
        ''' lower end from the roof's origin, as the drawing lays it); toDatenDachzeichnungDachkonstruktion gives a copy
        ''' the upper corner turned from it there.
        ''' </summary>
        Public Property EckpunktOben As PointF
            Get
                Return Me.Position_cm
            End Get
            Set(ByVal value As PointF)
                Me.Position_cm = value
            End Set
        End Property

        ''' <summary>The element's size in cm (DachkonstruktionsSize_cm under the name the drawing uses).</summary>
        Public Property Size As SizeF
            Get
                Return Me.DachkonstruktionsSize_cm
            End Get
            Set(ByVal value As SizeF)
                Me.DachkonstruktionsSize_cm = value
            End Set
        End Property

        Public Property mHeight_mm As Single

        Public Property mWidth_mm As Single

        Public Property parentRoof As UserRoofComplete

        ''' <summary>
        ''' The rails of its roof that cross it (written from the welvinex Wasefix field's fastening
        ''' routine, which fastens horizontal rails only on members that reach a rail).
        ''' </summary>
        Public ReadOnly Property ErreichbareSchienen As List(Of Rail)
            Get
                If Me.parentRoofElemente Is Nothing Then Return New List(Of Rail)
                Return Me.parentRoofElemente.ListeSchienen.FindAll(Function(s) Me.Kreuzt(s))
            End Get
        End Property

        ''' <summary>Whether the rail crosses it (their areas overlap); from the welvinex Sewafix field.</summary>
        Public Function Kreuzt(ByVal p_Schiene As Rail) As Boolean
            Return p_Schiene.Left_cm <= Me.right_cm AndAlso p_Schiene.Right_cm >= Me.left_cm AndAlso
                   p_Schiene.Top_cm <= Me.Bottom_cm AndAlso p_Schiene.Bottom_cm >= Me.top_cm
        End Function

        ''' <summary>
        ''' Set for an element that is no roof member (a flat roof's fastening line); the Sewafix field
        ''' fastens on flat roofs only on these, on pitched roofs only on the others. Held, False until set.
        ''' </summary>
        Public Property NoDK As Boolean

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' A rafter, batten or sheet drawn on p_Parent at p_Position_cm with the size p_Size_cm; p_Massstab
        ''' is the drawing scale it is laid out with.
        ''' </summary>
        Public Sub New(ByVal p_ID As Integer, ByVal p_Position_cm As PointF, ByVal p_Massstab As Single, ByVal p_Parent As RoofElemente, _
                       ByVal p_Size_cm As SizeF, Optional ByVal p_Art As Object = Nothing)
            MyBase.New()
            Me.ID = p_ID
            Me.parentRoofElemente = p_Parent
            m_Position_cm = p_Position_cm
            m_DachkonstruktionsSize_cm = p_Size_cm
            If TypeOf p_Art Is Galnelio.Typ.Dachkonstruktion Then m_ArtDerDachkonstruktion = DirectCast(p_Art, Galnelio.Typ.Dachkonstruktion)
            Me.MausVerbinden()
            ' Lage und Groesse im Massstab der Zeichnung, wie beim Zoomen (scaleObject), wie die Haken; ohne Dacheckpunkte
            ' bleibt es ungezeichnet.
            Try
                If p_Parent IsNot Nothing Then Me.scaleObject(p_Massstab, p_Massstab, 0, 0)
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>Die Mausereignisse, die die Zeichnung an das Element weitergibt, gehen an seine Behandlungen.</summary>
        Private Sub MausVerbinden()
            AddHandler Me.MouseDown, AddressOf Me.Dachkonstruktion_MouseDown
            AddHandler Me.MouseMove, AddressOf Me.Dachkonsturktion_MouseMove
            AddHandler Me.MouseUp, AddressOf Me.pictureBox_MouseUp
            AddHandler Me.MouseEnter, AddressOf Me.pictureBox_MouseEnter
            AddHandler Me.MouseLeave, AddressOf Me.pictureBox_MouseLeave
        End Sub

        ''' <summary>
        ''' Linke Maustaste auf dem Element: es wird allein ausgewaehlt und kann gezogen werden; die Lage beim Druck
        ''' (Pixel der Zeichnung) ist der Bezug der Verschiebung (pictureBox_MouseUp).
        ''' </summary>
        Private Sub Dachkonstruktion_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            If Me.parentRoofElemente Is Nothing OrElse e.Button <> System.Windows.Forms.MouseButtons.Left Then Exit Sub
            Me.parentRoofElemente.DeselectAlleDachkonstruktion()
            Me.Selected = True
            m_Clicked = True
            oldMouselocation = New Point(Me.Location.X + e.X, Me.Location.Y + e.Y)
        End Sub

    ''' <summary>
    ''' Die Ecken des Elements (ObjectPoints, Pixel der Zeichnung) bezogen auf seine Lage, aus denen UpdateRegion seine
    ''' Flaeche baut: Lage (Location) und Groesse in Pixeln (Size_cm) werden das Rechteck um die Ecken.
    ''' </summary>
    Public Function GetRealPosition() As System.Drawing.Point()
        Dim links As Single = m_Points.Min(Function(p) p.X)
        Dim oben As Single = m_Points.Min(Function(p) p.Y)
        Me.Location = New Point(CInt(Math.Floor(links)), CInt(Math.Floor(oben)))
        Me.Size_cm = New SizeF(CSng(Math.Ceiling(m_Points.Max(Function(p) p.X))) - Me.Location.X, CSng(Math.Ceiling(m_Points.Max(Function(p) p.Y))) - Me.Location.Y)
        Return m_Points.Select(Function(p) New Point(CInt(p.X) - Me.Location.X, CInt(p.Y) - Me.Location.Y)).ToArray()
    End Function

    Public Shared Property SPARRENDACH As Global.Galnelio.Typ.Dachkonstruktion

    Public Shared Property PFETTENDACH As Global.Galnelio.Typ.Dachkonstruktion

    Public Sub initEntsprechendKontextMenü()
        Me.buildContextMenu()
    End Sub

    Public Property Achse_cm As Integer

    Public Property AusrichtungVertikal As Boolean

    Public Property VertikaleDkAusrichtung As Boolean

    Public Property Oben_cm As Object

    Public Property Location_cm As Object

    Public Property Nummer As Integer

    Public Property GetAuskragungVorne_m As Single

    Public Property GetAuskragungLinks_cm As Single

    Public Sub updateLocation(ByVal p1 As Boolean)
    End Sub

    Public Property getObererSchnittPunkt_cm As Single

    Public Property getRechterSchnittPunkt_cm As Single

    Public Property getLinkerSchnittPunkt_cm As Single

    Public Property getUntererSchnittPunkt_cm As Integer

    ''' <summary>The element's running number, which the drawing gives it as its ID.</summary>
    Public Property Nr As Integer
        Get
            Return Me.ID
        End Get
        Set(ByVal value As Integer)
            Me.ID = value
        End Set
    End Property

    Public Property Sichtbar As Boolean

    ''' <summary>
    ''' Lays out the element's extent from its position and size as the drawing gave them:
    ''' Left_mm/Right_mm are its left and right edge, mWidth_mm/mHeight_mm its size.
    ''' </summary>
    Public Sub Berechnen()
        Me.Left_mm = m_Position_cm.X
        Me.Right_mm = m_Position_cm.X + Me.DachkonstruktionsSize_cm.Width
        Me.mWidth_mm = Me.DachkonstruktionsSize_cm.Width
        Me.mHeight_mm = Me.DachkonstruktionsSize_cm.Height
    End Sub

    Public Property Left_mm As Single

    Public Property Right_mm As Single

    ''' <summary>Das Bild des Elements, das updateImage malt (getImage/setImage).</summary>
    Public Property Image As System.Drawing.Image
        Get
            Return Me.getImage()
        End Get
        Set(ByVal value As System.Drawing.Image)
            Me.setImage(value)
        End Set
    End Property

    Public Property Groesse As System.Drawing.SizeF

    Public Property isPfette As Boolean

    Public Property Bearbeitbar As Boolean


    ''' <summary>The element's size on the drawing (Size_cm).</summary>
    Public Sub SetSizeFinDrawing(ByVal p_Size As SizeF)
        Me.Size_cm = p_Size
    End Sub


    ' The element draws itself anew.

    Public Sub DachkonstruktionZeichnen()
        Me.updateImage()
    End Sub

    Public Sub ReCreateGraphicsPath_inPixel_zurAenderungDerTitelzeileRelativZumVaterelement()
        Me.updateImage()
    End Sub

    ' Values under the names the drawing uses; they are the item's own.

    Public ReadOnly Property GetSizeFinDrawing As SizeF
        Get
            Return Me.Size_cm
        End Get
    End Property

    ''' <summary>
    ''' Linker und rechter Rand der Dachkonstruktion in Zehntelmillimetern (left_cm/right_cm mal 100),
    ''' wie die Lattungsrechnung sie liest: Links / 10 ergibt den Rand in mm.
    ''' </summary>
    Public ReadOnly Property Links As Decimal
        Get
            Return Me.left_cm * 100
        End Get
    End Property

    Public ReadOnly Property Rechts As Decimal
        Get
            Return Me.right_cm * 100
        End Get
    End Property

    ''' <summary>
    ''' Linker, rechter und unterer Rand der Dachkonstruktion in mm (left_cm/right_cm/Bottom_cm mal 10),
    ''' wie der Generator sie gegen PVModul.PositionInMM rechnet.
    ''' </summary>
    Public Function GetLinkeKanteDerDachkonstruktiontmm() As Decimal
        Return Me.left_cm * 10
    End Function

    Public Function GetRechteKanteDerDachkonstruktiontmm() As Decimal
        Return Me.right_cm * 10
    End Function

    Public Function GetUntereKanteDerDachkonstruktiontmm(Optional ByVal p_vonLinksOben As Boolean = False) As Decimal
        Return Me.Bottom_cm(p_vonLinksOben) * 10
    End Function

End Class

End Namespace
