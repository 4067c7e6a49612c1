Namespace Galnelio

    ' Written from its caller GeneratorEinheitControl.vb(224) (Imports kst = Galnelio.SpracheHelper): the message text
    ' of its key through the project's text lookup (PVscout.Sprache.Sprache.getText); p_Variante names the variant.
    Public NotInheritable Class SpracheHelper
        Public Shared Function xxxObjektNeuAnlegen(ByVal p_Variante As Integer) As String
            Return Global.PVscout.Sprache.Sprache.getText("xxxObjektNeuAnlegen") & " (" & CStr(p_Variante) & ")"
        End Function
    End Class

End Namespace

Namespace Galnelio.Translation

    ' Written from its caller GeneratorEinheitData.vb(318): the text table Translation, each text read by its key
    ' through the project's text lookup.
    Public NotInheritable Class Translation
        Public Shared ReadOnly Property TXT_PruefungUmhaengung As String
            Get
                Return Global.PVscout.Sprache.Sprache.getText("TXT_PruefungUmhaengung")
            End Get
        End Property
    End Class

End Namespace
