Imports System.Drawing

''' <summary>
''' Farben, mit denen das Hauptfenster seine Scrollpfeile zeichnet.
''' </summary>
Public Module FarbschemaGlobal

    Public ReadOnly Weiss As Color = Color.White

    Public ReadOnly weisAlsColor As Color = Color.White

    Public ReadOnly Hellgrau As Color = Color.LightGray

End Module
