Namespace My.Resources
    
    '''<summary>
    '''  Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    '''</summary>
    Partial Friend Module Resources
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940249() As String
            Get
                Return ResourceManager.GetString("21940249", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940250() As String
            Get
                Return ResourceManager.GetString("21940250", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940251() As String
            Get
                Return ResourceManager.GetString("21940251", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940252() As String
            Get
                Return ResourceManager.GetString("21940252", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940253() As String
            Get
                Return ResourceManager.GetString("21940253", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940254() As String
            Get
                Return ResourceManager.GetString("21940254", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940255() As String
            Get
                Return ResourceManager.GetString("21940255", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940256() As String
            Get
                Return ResourceManager.GetString("21940256", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940257() As String
            Get
                Return ResourceManager.GetString("21940257", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940258() As String
            Get
                Return ResourceManager.GetString("21940258", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940259() As String
            Get
                Return ResourceManager.GetString("21940259", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940260() As String
            Get
                Return ResourceManager.GetString("21940260", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940261() As String
            Get
                Return ResourceManager.GetString("21940261", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940262() As String
            Get
                Return ResourceManager.GetString("21940262", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940263() As String
            Get
                Return ResourceManager.GetString("21940263", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940264() As String
            Get
                Return ResourceManager.GetString("21940264", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940265() As String
            Get
                Return ResourceManager.GetString("21940265", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940266() As String
            Get
                Return ResourceManager.GetString("21940266", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940267() As String
            Get
                Return ResourceManager.GetString("21940267", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940270() As String
            Get
                Return ResourceManager.GetString("21940270", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940294() As String
            Get
                Return ResourceManager.GetString("21940294", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940295() As String
            Get
                Return ResourceManager.GetString("21940295", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940296() As String
            Get
                Return ResourceManager.GetString("21940296", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940297() As String
            Get
                Return ResourceManager.GetString("21940297", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940300() As String
            Get
                Return ResourceManager.GetString("21940300", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940303_Alu() As String
            Get
                Return ResourceManager.GetString("21940303_Alu", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940303_Stahl() As String
            Get
                Return ResourceManager.GetString("21940303_Stahl", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940306_Alu() As String
            Get
                Return ResourceManager.GetString("21940306_Alu", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940306_Stahl() As String
            Get
                Return ResourceManager.GetString("21940306_Stahl", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940307() As String
            Get
                Return ResourceManager.GetString("21940307", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940308() As String
            Get
                Return ResourceManager.GetString("21940308", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940320() As String
            Get
                Return ResourceManager.GetString("21940320", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940321() As String
            Get
                Return ResourceManager.GetString("21940321", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _21940322() As String
            Get
                Return ResourceManager.GetString("21940322", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _53ALU_AU() As String
            Get
                Return ResourceManager.GetString("53ALU_AU", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _53ALU_SA() As String
            Get
                Return ResourceManager.GetString("53ALU_SA", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _53Biber() As String
            Get
                Return ResourceManager.GetString("53Biber", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _53Stahl() As String
            Get
                Return ResourceManager.GetString("53Stahl", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _54SSM10x250() As String
            Get
                Return ResourceManager.GetString("54SSM10x250", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property _54SSM12x250() As String
            Get
                Return ResourceManager.GetString("54SSM12x250", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Abheben_AluGrid100() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Abheben_AluGrid100", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AbhebenGleiten_AluGrid100() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AbhebenGleiten_AluGrid100", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AboutRenvotro() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AboutRenvotro", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Icon ähnelt.
        '''</summary>
        Friend ReadOnly Property BrabelorIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("BrabelorIcon", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property welvinex_Befestigungsmittel() As String
            Get
                Return ResourceManager.GetString("welvinex_Befestigungsmittel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property welvinex_Klemme() As String
            Get
                Return ResourceManager.GetString("welvinex_Klemme", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property welvinex_Schiene() As String
            Get
                Return ResourceManager.GetString("welvinex_Schiene", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property welvinex_Schraube() As String
            Get
                Return ResourceManager.GetString("welvinex_Schraube", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property welvinex_Unterkonstruktion() As String
            Get
                Return ResourceManager.GetString("welvinex_Unterkonstruktion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property quavitecBanner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("quavitecBanner", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property quavitecBriefkopf() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("quavitecBriefkopf", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property quavitecLogo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("quavitecLogo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AktivierungsButtonObrotor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AktivierungsButtonObrotor", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AktivierungsButtonRALLATIX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AktivierungsButtonRALLATIX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AktivierungsButtonMelvato() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AktivierungsButtonMelvato", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AktivierungsButtonLanvotra() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AktivierungsButtonLanvotra", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property LorsatixBanner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LorsatixBanner", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ALUGrid_AbhebenGleiten() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ALUGrid_AbhebenGleiten", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ALUGrid_AbhebenGleiten1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ALUGrid_AbhebenGleiten1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property AluGrid_Endkappen() As String
            Get
                Return ResourceManager.GetString("AluGrid_Endkappen", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property AluGrid_Modulauflage() As String
            Get
                Return ResourceManager.GetString("AluGrid_Modulauflage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge.
        '''</summary>
        Friend ReadOnly Property AluGrid_Modultragprofil() As String
            Get
                Return ResourceManager.GetString("AluGrid_Modultragprofil", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ALUGrid_Nordwind() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ALUGrid_Nordwind", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ALUGrid_Nordwind1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ALUGrid_Nordwind1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ALUGrid_Suedwind() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ALUGrid_Suedwind", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
