Partial Module GestellsystemFunktionen

    ''' <summary>
    ''' Whether a fixing point lies on a rail: their areas on the roof (in cm) touch or overlap.
    ''' </summary>
    Private Function istAufSchiene(ByVal p_Punkt As Galnelio.Dachzeichnung.Controls.RafterPoint, ByVal p_Schiene As Galnelio.Dachzeichnung.Controls.Rail) As Boolean
        Return p_Punkt.Right_cm >= p_Schiene.Left_cm AndAlso p_Punkt.Left_cm <= p_Schiene.Right_cm AndAlso
               p_Punkt.Bottom_cm >= p_Schiene.Top_cm AndAlso p_Punkt.Top_cm <= p_Schiene.Bottom_cm
    End Function

End Module
