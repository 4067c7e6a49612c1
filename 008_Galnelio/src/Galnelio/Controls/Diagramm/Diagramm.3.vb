' Y-axis settings for a chart user control with two vertical axes, Y1 and Y2. Each setter stores
' its value in a backing field and calls Invalidate so the control repaints. When automatic
' calculation is on, the minimum and maximum getters ignore the stored values. They read the point
' arrays of the series properties through reflection and keep only series whose entry in
' m_DatenpunktenreihenZuWelcherYAchse is 0 for Y1 or 1 for Y2. The Y2 tick count reuses the Y1
' field, and addOrSetDatareihe keeps a per-series colour table keyed by string.
Imports System.ComponentModel
Namespace Galnelio.Controls.Diagramm
    Partial Public Class Diagramm
        Inherits System.Windows.Forms.UserControl
        Implements Language.IControlMultiLanguage


        ''' <summary>
        ''' This switch decides whether Y1AchseMinimum and Y1AchseMaximum return the computed
        ''' extremes or the stored fields. Turning it on does not clear the stored values, so
        ''' turning it off brings them back.
        ''' </summary>
        <DefaultValue(GetType(Boolean), "True")> _
        <Category("Y1-Achse")> _
        <Description("Sollen das Minimum und das Maximum der Y1-Achse automatsich berechnet werden?")> _
        <Browsable(True)> _
        Public Property Y1AchseMaximasAutomatischBerechnen As Boolean
            Get
                Return m_Y1AchseMaximasAutomatischBerechnen
            End Get
            Set(value As Boolean)
                m_Y1AchseMaximasAutomatischBerechnen = value
                ' Repainting is needed because the displayed axis range depends on this switch.
                Me.Invalidate()
            End Set
        End Property

        <DefaultValue(GetType(Decimal), "0")> _
        <Category("Y1-Achse")> _
        <Description("Minimum der Y1-Achse. Achtung kann wenn Automatik aktiv ist überschrieben werden!")> _
        <Browsable(True)> _
        Public Property Y1AchseMinimum As Decimal
            Get
                ' In automatic mode m_Y1AchseMinimum is never read, although the setter below
                ' still writes to it.
                If Me.Y1AchseMaximasAutomatischBerechnen = True Then
                    ' Decimal.MaxValue acts as a sentinel: any qualifying point lowers it, so it
                    ' only survives when no point qualifies.
                    Dim r_Minimum As Decimal = Decimal.MaxValue
                    Dim r_PropertyInfo As System.Reflection.PropertyInfo
                    ' Each property is tested against all five series names, so the work is the
                    ' number of properties times five, plus the points of the matching series.
                    For Each r_PropertyInfo In Me.GetType.GetProperties
                        For y_IndexAchse As Integer = 0 To 4
                            ' Only the public series properties "Datenreihe1Punkte" to "Datenreihe5Punkte" are
                            ' read. Series N is looked up in the axis table under the integer key
                            ' N - 1.
                            If r_PropertyInfo.Name <> "Datenreihe" & (y_IndexAchse + 1).ToString & "Punkte" Then Continue For
                            ' TryCast yields Nothing when the property value is not a PointF
                            ' array, and that series is skipped.
                            Dim r_Points As PointF() = TryCast(r_PropertyInfo.GetValue(Me, Nothing), PointF())
                            If r_Points Is Nothing Then Continue For
                            For Each r_PointF As PointF In r_Points
                                ' Without an axis table no point qualifies, so the getter ends by
                                ' returning 0.
                                If Me.m_DatenpunktenreihenZuWelcherYAchse Is Nothing Then Continue For
                                ' Only series mapped to axis key 0 count for Y1. A series mapped
                                ' to 1 is left to the Y2 getters.
                                If CInt(Me.m_DatenpunktenreihenZuWelcherYAchse(y_IndexAchse)) <> 0 Then Continue For
                                ' Example: a Y1 series holding points with Y = 3 and Y = -2 lowers
                                ' the sentinel first to 3 and then to -2, so the minimum is -2.
                                If r_PointF.Y < r_Minimum Then
                                    r_Minimum = r_PointF.Y
                                End If
                            Next
                        Next
                    Next
                    ' With no qualifying points the sentinel is replaced by 0, so the axis never
                    ' reports Decimal.MaxValue.
                    If r_Minimum = Decimal.MaxValue Then Return 0
                    Return r_Minimum
                Else
                    Return Me.m_Y1AchseMinimum
                End If
            End Get
            Set(value As Decimal)
                ' The value is stored even in automatic mode, but it only shows once automatic
                ' calculation is switched off.
                Me.m_Y1AchseMinimum = value
                Me.Invalidate()
            End Set
        End Property


        ''' <summary>
        ''' Computed the same way as the minimum, but the sentinel starts at Decimal.MinValue and is
        ''' raised by larger Y values.
        ''' </summary>
        <DefaultValue(GetType(Decimal), "1000")> _
        <Category("Y1-Achse"), Browsable(True)> _
        <Description("Maximum der Y1-Achse. Achtung kann wenn Automatik aktiv ist überschrieben werden!")> _
        Public Property Y1AchseMaximum As Decimal
            Get
                If Me.Y1AchseMaximasAutomatischBerechnen = True Then
                    Dim r_Maximum As Decimal = Decimal.MinValue
                    Dim r_PropertyInfo As System.Reflection.PropertyInfo
                    For Each r_PropertyInfo In Me.GetType.GetProperties
                        For y_IndexAchse As Integer = 0 To 4 Step 1
                            If r_PropertyInfo.Name <> "Datenreihe" & (y_IndexAchse + 1).ToString & "Punkte" Then Continue For
                            Dim r_Points As PointF() = TryCast(r_PropertyInfo.GetValue(Me, Nothing), PointF())
                            If r_Points Is Nothing Then Continue For
                            For Each r_PointF As PointF In r_Points
                                If Me.m_DatenpunktenreihenZuWelcherYAchse Is Nothing Then Continue For
                                ' As with the minimum, only series mapped to axis key 0
                                ' contribute. Example: Y values 3 and -2 give a maximum of 3.
                                If CInt(Me.m_DatenpunktenreihenZuWelcherYAchse(y_IndexAchse)) <> 0 Then Continue For
                                If r_PointF.Y > r_Maximum Then
                                    r_Maximum = r_PointF.Y
                                End If
                            Next
                        Next
                    Next
                    ' If no point qualified, 0 is returned. With automatic calculation, an empty
                    ' Y1 therefore shows the range 0 to 0.
                    If r_Maximum = Decimal.MinValue Then Return 0
                    Return r_Maximum
                Else
                    Return Me.m_Y1AchseMaximum
                End If
            End Get
            Set(value As Decimal)
                Me.m_Y1AchseMaximum = value
                Me.Invalidate()
            End Set
        End Property


        ''' <summary>
        ''' This field also supplies Y2AchseAnzahlStriche, so changing it changes the tick count of
        ''' both axes.
        ''' </summary>
        <DefaultValue(GetType(Integer), "12")> _
        <Description("Anzahl Striche auf der Y1-Achse")> _
        <Category("Y1-Achse")> _
        <Browsable(True)> _
        Public Property Y1AchseAnzahlStriche As Integer
            Get
                Return m_Y1AchseAnzahlStriche
            End Get
            Set(value As Integer)
                m_Y1AchseAnzahlStriche = value
                Me.Invalidate()
            End Set
        End Property

        <DefaultValue(GetType(String), "0.00")> _
        <Category("Y1-Achse")> _
        <Description("FormatString der Y1-Achse, z.B. 'F00'")> _
        <Browsable(True)> _
        Public Property Y1AchseFormatString As String
            Get
                ' Nothing is turned into an empty string, so code that formats axis labels never
                ' receives Nothing.
                If Me.m_Y1AchseFormatString Is Nothing Then Return ""
                Return Me.m_Y1AchseFormatString
            End Get
            Set(value As String)
                Me.m_Y1AchseFormatString = value
                Me.Invalidate()
            End Set
        End Property


        <DefaultValue(GetType(String), "Y1-Achse")> _
        <Category("Y1-Achse")> _
        <Description("Name der Y1-Achse")> _
        <Browsable(True)> _
        Public Property Y1AchseName As String
            Get
                ' Nothing falls back to the same text as the DefaultValue attribute, so an unset
                ' name looks like the designer default.
                If Me.m_Y1AchseName Is Nothing Then Return "Y1-Achse"
                Return Me.m_Y1AchseName
            End Get
            Set(value As String)
                Me.m_Y1AchseName = value
                Me.Invalidate()
            End Set
        End Property


        ''' <summary>
        ''' Works like the Y1 switch, but it controls Y2AchseMinimum and Y2AchseMaximum.
        ''' </summary>
        <DefaultValue(GetType(Boolean), "True")> _
        <Category("Y2-Achse")> _
        <Description("Sollen das Minimum und das Maximum der Y2-Achse automatsich berechnet werden?")> _
        <Browsable(True)> _
        Public Property Y2AchseMaximasAutomatischBerechnen As Boolean
            Get
                Return m_Y2AchseMaximasAutomatischBerechnen
            End Get
            Set(value As Boolean)
                m_Y2AchseMaximasAutomatischBerechnen = value
                Me.Invalidate()
            End Set
        End Property

        <Browsable(True), DefaultValue(GetType(Decimal), "0")> _
        <Description("Minimum der Y2-Achse. Achtung kann wenn Automatik aktiv ist überschrieben werden!")> _
        <Category("Y2-Achse")> _
        Public Property Y2AchseMinimum As Decimal
            Get
                If Me.Y2AchseMaximasAutomatischBerechnen = True Then
                    Dim r_Minimum As Decimal = Decimal.MaxValue
                    Dim r_PropertyInfo As System.Reflection.PropertyInfo
                    For Each r_PropertyInfo In Me.GetType.GetProperties
                        For y_IndexAchse As Integer = 0 To 4 Step 1
                            If r_PropertyInfo.Name <> "Datenreihe" & (y_IndexAchse + 1).ToString & "Punkte" Then Continue For
                            Dim r_Points As PointF() = TryCast(r_PropertyInfo.GetValue(Me, Nothing), PointF())
                            If r_Points Is Nothing Then Continue For
                            For Each r_PointF As PointF In r_Points
                                If Me.m_DatenpunktenreihenZuWelcherYAchse Is Nothing Then Continue For
                                ' Only series mapped to axis key 1 count for Y2. Series on key 0
                                ' and any other key are skipped.
                                If CInt(Me.m_DatenpunktenreihenZuWelcherYAchse(y_IndexAchse)) <> 1 Then Continue For
                                If r_PointF.Y < r_Minimum Then
                                    r_Minimum = r_PointF.Y
                                End If
                            Next
                        Next
                    Next
                    ' If no series is mapped to 1 or none has points, the sentinel is replaced by
                    ' 0.
                    If r_Minimum = Decimal.MaxValue Then Return 0
                    Return r_Minimum
                Else
                    Return Me.m_Y2AchseMinimum
                End If
            End Get
            Set(value As Decimal)
                ' The value is stored even in automatic mode and only takes effect once automatic
                ' calculation is off.
                Me.m_Y2AchseMinimum = value
                Me.Invalidate()
            End Set
        End Property

        <Browsable(True), DefaultValue(GetType(Decimal), "1000")> _
        <Category("Y2-Achse"), Description("Maximum der Y2-Achse. Achtung kann wenn Automatik aktiv ist überschrieben werden!")> _
        Public Property Y2AchseMaximum As Decimal
            Get
                If Me.Y2AchseMaximasAutomatischBerechnen = True Then
                    ' The Y2 maximum mirrors the Y2 minimum, with Decimal.MinValue as the
                    ' sentinel.
                    Dim r_Maximum As Decimal = Decimal.MinValue
                    Dim r_PropertyInfo As System.Reflection.PropertyInfo
                    For Each r_PropertyInfo In Me.GetType.GetProperties
                        For y_IndexAchse As Integer = 0 To 4 Step 1
                            If r_PropertyInfo.Name <> "Datenreihe" & (y_IndexAchse + 1).ToString & "Punkte" Then Continue For
                            Dim r_Points As PointF() = TryCast(r_PropertyInfo.GetValue(Me, Nothing), PointF())
                            If r_Points Is Nothing Then Continue For
                            For Each r_PointF As PointF In r_Points
                                If Me.m_DatenpunktenreihenZuWelcherYAchse Is Nothing Then Continue For
                                ' The axis key 1 selects Y2 series. Example: a Y2 series with Y
                                ' values 7 and 12 gives a maximum of 12.
                                If CInt(Me.m_DatenpunktenreihenZuWelcherYAchse(y_IndexAchse)) <> 1 Then Continue For
                                If r_PointF.Y > r_Maximum Then
                                    r_Maximum = r_PointF.Y
                                End If
                            Next
                        Next
                    Next
                    ' Without any qualifying point the result falls back to 0.
                    If r_Maximum = Decimal.MinValue Then Return 0
                    Return r_Maximum
                Else
                    Return Me.m_Y2AchseMaximum
                End If
            End Get
            Set(value As Decimal)
                Me.m_Y2AchseMaximum = value
                Me.Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Die gleiche Anzahl wie bei der Y1-Achse
        ''' </summary>
        <DefaultValue(GetType(Integer), "12")> _
        <Description("Anzahl Striche auf der Y2-Achse, gleiche Anzahl wie bei der Y1-Achse")> _
        <Browsable(True)> _
        <Category("Y2-Achse")> _
        Public ReadOnly Property Y2AchseAnzahlStriche As Integer
            Get
                ' This property has no setter and returns the Y1 field, so both axes always have
                ' the same number of ticks.
                Return m_Y1AchseAnzahlStriche
            End Get
        End Property


        <Category("Y2-Achse")> _
        <Browsable(True), DefaultValue(GetType(String), "0.00")> _
        <Description("FormatString der Y2-Achse, z.B. 'F00'")> _
        Public Property Y2AchseFormatString As String
            Get
                ' As for Y1, Nothing becomes an empty format string.
                If Me.m_Y2AchseFormatString Is Nothing Then Return ""
                Return Me.m_Y2AchseFormatString
            End Get
            Set(value As String)
                Me.m_Y2AchseFormatString = value
                Me.Invalidate()
            End Set
        End Property

        <Category("Y2-Achse")> _
        <DefaultValue(GetType(String), "Y2-Achse")> _
        <Browsable(True), Description("Name der Y2-Achse")> _
        Public Property Y2AchseName As String
            Get
                ' Nothing falls back to the default text used in the DefaultValue attribute.
                If Me.m_Y2AchseName Is Nothing Then Return "Y2-Achse"
                Return Me.m_Y2AchseName
            End Get
            Set(value As String)
                Me.m_Y2AchseName = value
                Me.Invalidate()
            End Set
        End Property


        ''' <summary>
        ''' Creates the colour table on first use. The key is converted with CStr, so the integer 1
        ''' and the string "1" address the same entry. The Integer is read as a 32-bit ARGB value:
        ''' &amp;HFFFF0000 gives opaque red, and the top byte is the alpha.
        ''' </summary>
        Private Sub addOrSetDatareihe(ByVal p_Key As Object, ByVal p_FarbeAsRGB As Integer)
            If Me.m_DatenpunktenreihenFarbe Is Nothing Then
                Me.m_DatenpunktenreihenFarbe = New Collections.Hashtable
            End If
            ' An existing key is overwritten rather than added again, so each series holds exactly
            ' one colour and Add never meets a duplicate key.
            If Me.m_DatenpunktenreihenFarbe.ContainsKey(CStr(p_Key)) Then
                Me.m_DatenpunktenreihenFarbe.Item(CStr(p_Key)) = Color.FromArgb(p_FarbeAsRGB)
            Else
                Me.m_DatenpunktenreihenFarbe.Add(CStr(p_Key), Color.FromArgb(p_FarbeAsRGB))
            End If
            ' Repaints so the new series colour is drawn right away.
            Me.Invalidate()
        End Sub

    End Class


End Namespace
