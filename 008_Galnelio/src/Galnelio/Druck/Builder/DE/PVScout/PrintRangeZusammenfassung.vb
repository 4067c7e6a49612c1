' Prints a contact's details as a fixed sequence of key/value rows into a rectangular print area.
' Each row key is Me.KeyPrefix followed by a field name. Each doPrintKeyValueUnit call receives
' the area returned by the previous call, so the rows are laid out in the order they are called. A
' missing contact still produces the full set of keys with empty values.
Imports Galnelio.Kontakt

Namespace Galnelio.Druck.Builder.DE.PVScout
    Partial Public Class PrintRangeZusammenfassung
        Inherits Global.Galnelio.PVscout.PrintRange

        ''' <summary>
        ''' Returns the area left after the last row, so a caller can keep printing from there. The
        ''' p_Kundendaten argument is not read here.
        ''' </summary>
        Private Function doPrintContact(ByVal p_printingArea As RectangleF, ByVal p_kontakt As Kontakt.Kontakt, ByVal p_Kundendaten As Boolean) As RectangleF

            ' Half the width of the incoming area, computed once and passed unchanged to every row
            ' call. Rows printed later do not change it, even though the area is reassigned.
            Dim middlePage As Single = p_printingArea.Width / 2

            If p_kontakt IsNot Nothing Then
                With p_kontakt
                    ' Only a Kundendaten contact gets a Company row. Any other Kontakt type prints
                    ' nine rows, while the Nothing branch prints ten.
                    If TypeOf p_kontakt Is Kundendaten Then
                        p_printingArea = doPrintKeyValueUnit(p_printingArea, [String].Format("{0}Company", Me.KeyPrefix), CType(p_kontakt, Kundendaten).Company, middlePage, "", 0.0F, False)
                    End If

                    ' Trim strips only the outer spaces, so the comma always stays. For example,
                    ' Street "A", HouseNumber "1", Zip "2" and City "B" give "A 1, 2 B".
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, [String].Format("{0}Address", Me.KeyPrefix), Trim(.Street & " " & .HouseNumber & ", " & .Zip & " " & .City), middlePage, "", 0.0F, False)
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, [String].Format("{0}Fullname", Me.KeyPrefix), .Fullname, middlePage, "", 0.0F, False)
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, [String].Format("{0}FirstnameLastname", Me.KeyPrefix), .FirstnameLastname, middlePage, "", 0.0F, False)
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, [String].Format("{0}Country", Me.KeyPrefix), .Country, middlePage, "", 0.0F, False)
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, [String].Format("{0}Phone", Me.KeyPrefix), .Phone, middlePage, "", 0.0F, False)
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, [String].Format("{0}Fax", Me.KeyPrefix), .Fax, middlePage, "", 0.0F, False)
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, [String].Format("{0}Mobile", Me.KeyPrefix), .Mobile, middlePage, "", 0.0F, False)
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, [String].Format("{0}EMail", Me.KeyPrefix), .EMail, middlePage, "", 0.0F, False)
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, [String].Format("{0}Homepage", Me.KeyPrefix), .Homepage, middlePage, "", 0.0F, False)
                End With

            Else
                ' No member of p_kontakt is read inside this block, so entering the With block on
                ' Nothing causes no access.
                With p_kontakt
                    ' This branch prints the same keys in the same order as a Kundendaten contact,
                    ' each with String.Empty, so the layout matches the populated case.
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, [String].Format("{0}Company", Me.KeyPrefix), String.Empty, middlePage, "", 0.0F, False)
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, [String].Format("{0}Address", Me.KeyPrefix), String.Empty, middlePage, "", 0.0F, False)
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, [String].Format("{0}Fullname", Me.KeyPrefix), String.Empty, middlePage, "", 0.0F, False)
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, [String].Format("{0}FirstnameLastname", Me.KeyPrefix), String.Empty, middlePage, "", 0.0F, False)
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, [String].Format("{0}Country", Me.KeyPrefix), String.Empty, middlePage, "", 0.0F, False)
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, [String].Format("{0}Phone", Me.KeyPrefix), String.Empty, middlePage, "", 0.0F, False)
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, [String].Format("{0}Fax", Me.KeyPrefix), String.Empty, middlePage, "", 0.0F, False)
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, [String].Format("{0}Mobile", Me.KeyPrefix), String.Empty, middlePage, "", 0.0F, False)
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, [String].Format("{0}EMail", Me.KeyPrefix), String.Empty, middlePage, "", 0.0F, False)
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, [String].Format("{0}Homepage", Me.KeyPrefix), String.Empty, middlePage, "", 0.0F, False)
                End With
            End If

            ' This is the area as returned by the final row call, whichever branch ran.
            Return p_printingArea

        End Function

    End Class
End Namespace
