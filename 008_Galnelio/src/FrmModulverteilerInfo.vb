''' <summary>
''' Declares a public class whose body here holds no code.
''' </summary>
Public Class FrmModulverteilerInfo

End Class
