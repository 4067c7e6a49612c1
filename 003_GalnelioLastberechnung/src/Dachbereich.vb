''' <summary>
''' die 6 Dachbereiche gemaess der DIN
''' </summary>
Public Enum Dachbereich

    ''' <summary>
    ''' Eckbereich
    ''' </summary>
    F_Winddruck_Eckbereich
    ''' <summary>
    ''' Trauf und Ortgangbereich
    ''' </summary>
    G_Winddruck_Trauf_Ortgang_Bereich
    H_Winddruck_Mittelbereich
    ''' <summary>
    ''' Mittelbereich
    ''' </summary>
    I_Windsog_Mittelbereich
    ''' <summary>
    ''' Firstbereich
    ''' </summary>
    J_Windsog_Firstbereich
    ''' <summary>
    ''' Implicit value 5, since members number from 0 in order; reordering changes every following
    ''' value.
    ''' </summary>
    F_Windsog_Echbereich
End Enum
