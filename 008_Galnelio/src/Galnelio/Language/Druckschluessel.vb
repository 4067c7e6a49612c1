' Collects the lookup keys for the printed summary's project, customer, user, roof and
' lightning-protection sections. Const values are compiled into each caller, so a changed value
' takes effect in another assembly only after that assembly is rebuilt.
Namespace Galnelio.Language
    ''' <summary>
    ''' Die Textschlüssel der Zusammenfassung im Ausdruck (PrintRangeZusammenfassung holt ihre Texte mit
    ''' PrintEngine.getText(Language.Schlüssel)); jeder Schlüssel trägt seinen eigenen Namen.
    ''' </summary>
    Public Module Druckschluessel
        ''' <summary>
        ''' A constant may be renamed, but its string is the key passed to the text lookup and must
        ''' keep matching it exactly.
        ''' </summary>
        Public Const ProjectDataHeadline As String = "ProjectDataHeadline"
        Public Const ProjectNumberFieldName As String = "ProjectNumberFieldName"
        Public Const VersionPvScoutFieldName As String = "VersionPvScoutFieldName"
        Public Const OfferNumberFieldName As String = "OfferNumberFieldName"
        Public Const CalculationVersionFieldName As String = "CalculationVersionFieldName"
        Public Const DateFieldName As String = "DateFieldName"
        Public Const DateFormat As String = "DateFormat"
        Public Const CustomerDataHeadline As String = "CustomerDataHeadline"
        Public Const UserDataHeadline As String = "UserDataHeadline"
        Public Const Roof As String = "Roof"
        Public Const LightningProtectionHeadline As String = "LightningProtectionHeadline"
        Public Const InternalLightningProtection As String = "InternalLightningProtection"
        Public Const ExternalLightningProtection As String = "ExternalLightningProtection"
        Public Const NoLightningProtection As String = "NoLightningProtection"
        Public Const SeparationDistance As String = "SeparationDistance"
        Public Const Required As String = "Required"
        Public Const NotRequired As String = "NotRequired"
        ''' <summary>
        ''' Members of a VB Module are reachable unqualified inside its namespace, so names as short
        ''' as Yes, No and Roof resolve anywhere in Galnelio.Language without a prefix.
        ''' </summary>
        Public Const Yes As String = "Yes"
        Public Const No As String = "No"
    End Module
End Namespace
