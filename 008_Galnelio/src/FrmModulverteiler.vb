' Holds the designer-side part of a database form: the button and list-view fields, disposal of
' the designer's component container, and paired lower and upper limit constants. It also keeps
' the form's list of user entries, the entry being edited and a default entry.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmModulverteiler
    Inherits FrmDatabase

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Frees the component container only when disposing is true and the container exists, then
    ''' always calls the base form's Dispose so its resources are released too.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents buEditNichtEigeneModul As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lvListeCopy As Galnelio.Controls.ListView
    Friend WithEvents buCloseImportExport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buCloseOverview As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buCloseEdit As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buDefaultModul As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buReset As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buCloseCopy As Galnelio.Controls.ButtonLanguage

    Private Const ObereGrenzeVerhaeltnissUocZuUmpp As Decimal = 1.84
    Private Const UntereGrenzeVerhaeltnissUocZuUmpp As Decimal = 1.02
    Private Const ObereGrenzeVerhaeltnissIscZuImpp As Decimal = 1.61
    Private Const UntereGrenzeVerhaeltnissIscZuImpp As Decimal = 1.0014

    ''' <summary>
    ''' Both voltage limits are negative, so the upper limit -0.0017 is the one closer to zero; a
    ''' value such as -0.3 falls inside the range.
    ''' </summary>
    Private Const ObereGrenzeTKSpannungInVproK As Decimal = -0.0017
    Private Const UntereGrenzeTKSpannungInVproK As Decimal = -0.47

    Private Const ObereGrenzeTKStromInAproK As Decimal = 0.02246
    Private Const UntereGrenzeTKStromInAproK As Decimal = 0.000107


    Private m_toString As FrmMain.delegateLanguageString

    ''' <summary>
    ''' User entries and MelvaTo entries are held in separate lists.
    ''' </summary>
    Private m_ModulverteilerListBenutzer As List(Of Galnelio.Artikel.Modulverteiler)
    Private m_aktuelzuEditierenderModulverteiler As Galnelio.Artikel.Modulverteiler
    Private m_defaultModul As Galnelio.Artikel.Modulverteiler
    '' protected Letzter gefilterter

End Class
