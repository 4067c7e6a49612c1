' Checks that the program's embedded texts and images can be read under the designer's resource
' name: two strings come back equal to their keys, a named image loads as a Bitmap, and an icon
' found by scanning the resource set loads as an Icon.
Imports System.Resources
Imports Xunit

Public Class ResourcesTest

    ' My.Resources asks the ResourceManager "My.Resources.Resources" of the program's assembly.
    <Fact>
    Public Sub TexteUndBilderUnterDemNamenDesDesigners()
        Dim rm As New ResourceManager("My.Resources.Resources", GetType(SystemOfUnits).Assembly)
        Assert.Equal("StandardV_1zu100", rm.GetString("StandardV_1zu100"))
        Assert.Equal("T5", rm.GetString("T5"))
        Dim bild As Object = rm.GetObject("TalreMexLogoLeft")
        Assert.IsType(Of System.Drawing.Bitmap)(bild)
        Assert.IsType(Of System.Drawing.Icon)(rm.GetObject(IconName(rm)))
    End Sub

    Private Shared Function IconName(ByVal rm As ResourceManager) As String
        ' Walks the invariant-culture set, created if needed and falling back to parents, and
        ' returns the key of the first Icon entry; with none it returns Nothing, and GetObject
        ' then throws.
        For Each entry As System.Collections.DictionaryEntry In rm.GetResourceSet(Globalization.CultureInfo.InvariantCulture, True, True)
            If TypeOf entry.Value Is System.Drawing.Icon Then Return CStr(entry.Key)
        Next
        Return Nothing
    End Function

End Class
