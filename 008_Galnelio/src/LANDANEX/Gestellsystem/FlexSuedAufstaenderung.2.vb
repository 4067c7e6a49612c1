' Supplies the fixed geometry and limits this rack system reports through its one-dimensional and
' general rack interfaces. Most members return constants and ignore their arguments. Only the
' effective module size and the vertical row gap depend on the module and the configured angles.
' Elsewhere in the class these two are added together to give the pitch from one module tip to the
' next.
Namespace LANDANEX.Gestellsystem
Partial Public Class FlexSuedAufstaenderung

#Region "IEindimensionalerGestellsystem Interface"
    Public ReadOnly Property EndklemmAbstand_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property HakenProQm() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property KragarmEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
        Get
            Return 99999
        End Get
    End Property

    ''' <summary>
    ''' Both overloads ignore the orientation and clamp-spacing arguments and return the same
    ''' constant, so callers get one limit for every case.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 99999
        End Get
    End Property

    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 99999
        End Get
    End Property

    Public ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
        Get
            Return 99999
        End Get
    End Property

    Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
        Get
            Return 0.1
        End Get
    End Property

    Public ReadOnly Property Toleranz_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
        Get
            Return 0.001
        End Get
    End Property
#End Region

#Region "IGestellsystem Interface"
    ''' <summary>
    ''' Portrait mounting is reported as impossible for every roof construction, while
    ''' QuermontageMoeglich below allows landscape for every roof.
    ''' </summary>
    Public Overrides ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Together with MinimaleFelddimension_m, this bounds module fields between 3 by 3 and 9999 by
    ''' 9999 metres.
    ''' </summary>
    Public Overrides ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF
        Get
            Dim l_maxFelddimension As New Drawing.SizeF(9999, 9999)
            Return l_maxFelddimension
        End Get
    End Property

    Public Overrides ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF
        Get
            Dim l_minFelddimension As New Drawing.SizeF(3, 3)
            Return l_minFelddimension
        End Get
    End Property

    Public Overrides ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Returns a new module-field object on every read, so callers never share one instance through
    ''' this property.
    ''' </summary>
    Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld
        Get
            Return New LANDANEX.Modulfeld.FlexSuedAufstaenderung
        End Get
    End Property

    Public Overrides ReadOnly Property HorizontalAbstand_m(p_Hochkant As Boolean) As Decimal
        Get
            Return CDec(0.02)
        End Get
    End Property

    ''' <summary>
    ''' Width is the module width for the given orientation. Depth is the module height projected
    ''' onto the ground by the cosine of the stand angle. Example: a 1.7 m module at 10 degrees
    ''' gives 1.7 × 0.9848 ≈ 1.674 m of depth.
    ''' </summary>
    Public Overrides ReadOnly Property ModulAbmessungEffektiv_m(p_Hochkant As Boolean) As System.Drawing.SizeF
        Get

            Dim l_ModulSize As Drawing.SizeF
            l_ModulSize = New Drawing.SizeF(Me.getModulBreite_m(p_Hochkant),
                                        CSng(Me.getModulHoehe_m(p_Hochkant) * (Math.Cos(CDbl(Me.Aufstaenderungswinkel_Grad) * Math.PI / 180))))
            Return l_ModulSize
        End Get
    End Property

    ''' <summary>
    ''' The row gap switches on the angle: strictly above 10 degrees it is 0.62 m, and at exactly 10
    ''' degrees or below it is 0.41 m. Any exception while reading the angle yields 0.
    ''' </summary>
    Public Overrides ReadOnly Property VertikalAbstand_m(p_Hochkant As Boolean) As Decimal
        Get
            Dim l_ModulHoehe_m As Double = Me.getModulHoehe_m(p_Hochkant)
            Try
                If Me.Anstellwinkel_grad > 10 Then
                    Return CDec(0.62)
                End If

                Return CDec(0.41)
            Catch ex As Exception
                Return 0
            End Try

        End Get
    End Property

#End Region


End Class
End Namespace
