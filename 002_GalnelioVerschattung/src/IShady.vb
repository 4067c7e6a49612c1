''' <summary>
''' Ein Objekt, das auf dem Dach Schatten wirft: seine Eckpunkte in Metern in Dachkoordinaten
''' (x entlang der Traufe, y die Dachfläche hinauf, z die Höhe über der Dachfläche).
''' </summary>
Public Interface IShady

    ''' <summary>
    ''' Eckpunkte gegen den Uhrzeigersinn.
    ''' </summary>
    Function getPoints3DAnticlockwise_m(ByVal p_HauptDachFirstHoehe_m As Double, _
                                        ByVal p_HauptDachBreite_m As Double, _
                                        ByVal p_HauptDachTiefe_m As Double, _
                                        ByVal p_Neigung_bogenmass As Double) As Point3D()

    ''' <summary>
    ''' Eckpunkte im Uhrzeigersinn.
    ''' </summary>
    Function getPoints3DClockwise_m(ByVal p_HauptDachFirstHoehe_m As Double, _
                                    ByVal p_HauptDachBreite_m As Double, _
                                    ByVal p_HauptDachTiefe_m As Double, _
                                    ByVal p_Neigung_bogenmass As Double) As Point3D()

    ''' <summary>
    ''' Schlüssel, unter dem die Schatten des Objekts abgelegt werden.
    ''' </summary>
    Function getShadyID() As String

    ''' <summary>
    ''' Weitere Schatten werfende Teile des Objekts (z.B. Gauben), oder Nothing.
    ''' </summary>
    Function getFurtherShadyObjects() As IShady()

End Interface
