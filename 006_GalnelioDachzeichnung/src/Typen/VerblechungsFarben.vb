Imports System.Drawing

''' <summary>
''' Farben, in denen die Verblechungen und Buegel der Dachzeichnung gefuellt werden.
''' </summary>
Public Class VerblechungsFarben
    Public Property Farbe_Glas As Color = Color.LightBlue
    Public Property Farbe_Profil As Color = Color.DimGray
    Public Property Farbe_Standard As Color = Color.Gray
    Public Property Farbe_Firstblech As Color = Color.SlateGray
    Public Property Farbe_FirstblechMitte As Color = Color.LightSlateGray
    Public Property Farbe_Seitenblech As Color = Color.DarkGray
    Public Property Farbe_SeitenblechOben As Color = Color.Silver
    Public Property Farbe_Traufschurz As Color = Color.SteelBlue
End Class
