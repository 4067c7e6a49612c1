Namespace Galnelio.Language
    ''' <summary>
    ''' Die Texte der eingestellten Sprache, wie die Aufrufe Language.get_String(n),
    ''' Language.getTerm(Schlüssel), Language.GetText und Language.getTranslation sie holen: jeder
    ''' durch Galnelio.Sprache.Sprache.getText (eine Nummer gilt als ihr Schlüssel).
    ''' </summary>
    Public Module Sprachtexte

        Public Function get_String(ByVal p_TextNr As Integer) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextNr)
        End Function

        Public Function getTerm(ByVal p_TextKey As String) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextKey)
        End Function

        Public Function GetText(ByVal p_TextKey As String) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextKey)
        End Function

        Public Function GetText(ByVal p_TextNr As Integer) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextNr)
        End Function

        Public Function getTranslation(ByVal p_TextNr As Integer) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextNr)
        End Function

        Public Function getTranslation(ByVal p_TextKey As String) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextKey)
        End Function

        ''' <summary>
        ''' Die Textschlüssel, die der Ausdruck der Zusammenfassung und die Masken unter Language lesen:
        ''' jeder hält seinen Namen, den getText übersetzt.
        ''' </summary>
        Public Const VersionPvScoutFieldName As String = "VersionPvScoutFieldName"
        Public Const SeparationDistance As String = "SeparationDistance"
        Public Const Required As String = "Required"
        Public Const ProjectNumberFieldName As String = "ProjectNumberFieldName"
        Public Const OfferNumberFieldName As String = "OfferNumberFieldName"
        Public Const NotRequired As String = "NotRequired"
        Public Const InternalLightningProtection As String = "InternalLightningProtection"
        Public Const ExternalLightningProtection As String = "ExternalLightningProtection"
        Public Const CalculationVersionFieldName As String = "CalculationVersionFieldName"
        Public Const UserDataHeadline As String = "UserDataHeadline"
        Public Const Roof As String = "Roof"
        Public Const ProjectDataHeadline As String = "ProjectDataHeadline"
        Public Const NoLightningProtection As String = "NoLightningProtection"
        Public Const LightningProtectionHeadline As String = "LightningProtectionHeadline"
        Public Const DateFormat As String = "DateFormat"
        Public Const DateFieldName As String = "DateFieldName"
        Public Const CustomerDataHeadline As String = "CustomerDataHeadline"
        Public Const Yes As String = "Yes"
        Public Const No As String = "No"

        ''' <summary>Der Text einer Textnummer (Language.Value(n)).</summary>
        Public Function Value(ByVal p_TextNr As Integer) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextNr)
        End Function


    End Module
End Namespace
