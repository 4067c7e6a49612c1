Imports Galnelio.Dachzeichnung.Controls

Namespace Controls

Partial Class Dachkonstruktion

        ''' <summary>Upper corner of the element in cm (where the data's corners start from).</summary>
        Public Property EckpunktOben As PointF

        ''' <summary>The element's size in cm (Size_cm under the name the drawing uses).</summary>
        Public Property Size As SizeF
            Get
                Return Me.Size_cm
            End Get
            Set(ByVal value As SizeF)
                Me.Size_cm = value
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
            Me.Location = New Point(CInt(p_Position_cm.X), CInt(p_Position_cm.Y))
            Me.Size_cm = p_Size_cm
            If TypeOf p_Art Is Galnelio.Typ.Dachkonstruktion Then m_ArtDerDachkonstruktion = DirectCast(p_Art, Galnelio.Typ.Dachkonstruktion)
        End Sub

    Public Property GetRealPosition As System.Drawing.Point()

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
        Me.Right_mm = m_Position_cm.X + Me.Size_cm.Width
        Me.mWidth_mm = Me.Size_cm.Width
        Me.mHeight_mm = Me.Size_cm.Height
    End Sub

    Public Property Left_mm As Single

    Public Property Right_mm As Single

    Public Property Image As System.Drawing.Image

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
