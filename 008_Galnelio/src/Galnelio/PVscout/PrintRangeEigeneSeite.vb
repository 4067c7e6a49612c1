Imports Galnelio.Druck

Namespace Galnelio.PVscout
    ''' <summary>
    ''' Eigene Seite für den Druck
    ''' </summary>
    Public Class PrintRangeEigeneSeite
        Inherits Galnelio.Druck.PrintRange

#Region " Fields & Properties "

#Region " Print "
        ''' <summary>
        ''' Flag ob Text noch gedruckt werden muss
        ''' </summary>
        Private m_TextDrucken As Boolean
#End Region

#End Region

#Region " Properties "

        ''' <summary>
        ''' PrintEngine / Ausgabegerät
        ''' </summary>
        Public ReadOnly Property PrintEngine() As PrintEngine
            Get
                ' Casting through Object lets the compiler accept the conversion. It throws
                ' InvalidCastException at run time if the engine is not a PrintEngine.
                Return DirectCast(DirectCast(m_PrintEngine, Object), PrintEngine)
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Gibt die Bedingungen für das Seitenlayout zurück
        ''' </summary>
        ''' <param name="r_borderLeft_mm"></param>
        ''' <param name="r_borderTop_mm"></param>
        ''' <param name="r_borderRight_mm"></param>
        ''' <param name="r_borderBottom_mm"></param>
        Public Overrides Sub Border(ByRef r_borderLeft_mm As Single, ByRef r_borderTop_mm As Single, ByRef r_borderRight_mm As Single, ByRef r_borderBottom_mm As Single)
            PrintEngine.DefaultBorder_mm(r_borderLeft_mm, r_borderTop_mm, r_borderRight_mm, r_borderBottom_mm)
        End Sub

        Public Overrides Function hasMorePages() As Boolean
            Return m_TextDrucken
        End Function

        Public Overrides Function Landscape() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Druckt Text einer Seite, die Größe des Textes wird automatisch angepasst
        ''' </summary>
        Public Overrides Function [print]() As Boolean
            If m_TextDrucken Then
                'Seite drucken und Freitext in den Rahmen drucken
                If doPrintFreitextseite(PrintEngine.doPrintFrame(True, PrintEngine.isCurrentPageFirstPageInRage, PrintEngine.getHauptUeberschriftBySeite(Sprache.R.Testversion, PrintEngine.isCurrentPageFirstPageInRage), False, False, Nothing)) Then
                    ' The flag is cleared only once the text is finished, so hasMorePages keeps
                    ' asking for pages until then. True is returned for every page printed,
                    ' including the last.
                    m_TextDrucken = False
                End If
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Setzt den Status für den Druck zurück
        ''' </summary>
        Public Overrides Sub reset()
            ' This must run before the first print, because the flag starts out False and print
            ' would output nothing.
            m_TextDrucken = True
        End Sub

#Region " Methods "

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Füllt den Text in die Seite
        ''' </summary>
        Public Function doPrintFreitextseite(ByVal p_Layoutrect As RectangleF) As Boolean

            ' Without data, the framed page stays empty and counts as complete.
            If getDruckdatenEigeneSeiten() IsNot Nothing Then
                ' This keeps a margin of 5 at the top and bottom. For example, Y=20 and Height=200
                ' become Y=25 and Height=190.
                p_Layoutrect.Y += 5
                p_Layoutrect.Height -= 10

                If _
                    PrintEngine.doPrintText_BlockFormMitFormatFlags(getDruckdatenEigeneSeiten().Freitext, p_Layoutrect.X, p_Layoutrect.Y, p_Layoutrect.Width, Style.Font.Druck.getArial10Regular(), p_Layoutrect, False, True, 0, 0) _
                Then
                    ' A True result from the text call means text is still left over. Returning
                    ' False keeps the flag set, so another page follows.
                    Return False
                End If
            End If

            Return True
        End Function

#End Region

    End Class
End Namespace
