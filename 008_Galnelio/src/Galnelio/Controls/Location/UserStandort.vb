' Declares the designer half of the partial UserStandort control: the child controls it is built
' from, the events it exposes, four private state fields and its Dispose override. The class
' derives from Galnelio.UserControl and implements IControlUserMainFrame and IReloadable. Every
' child control is held in a WithEvents field, so Handles clauses anywhere in the class can
' subscribe to it. Dispose releases the designer's component container first and then always hands
' over to the base class.
Namespace Galnelio.Controls.Location
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserStandort
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new instance to one detaches the handlers
    ''' from the old control and attaches them to the new one. Setting a field to Nothing silently
    ''' drops its handlers.
    ''' </summary>
    Friend WithEvents UserStandortAuswahl1 As Galnelio.Controls.UserStandortAuswahl
    Friend WithEvents grpLocationAuswahl As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents labBreitengrad As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labLaengengrad As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents grpStandortParameter As Galnelio.Controls.GroupBoxLanguage
    ''' <summary>
    ''' Unlike the map panels further down, this picture panel uses the plain PanelWithPictureBox
    ''' type rather than the Language variant.
    ''' </summary>
    Friend WithEvents pEinstrahlungskarte As Galnelio.Controls.PanelWithPictureBox
    ''' <summary>
    ''' The six RadioButtonPicture fields pGelaendeKategorie1 to 6 form one picture-based set of
    ''' choices. comboGelaendekategorieSmall below is a second control over the same choice.
    ''' </summary>
    Friend WithEvents pGelaendeKategorie1 As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents pGelaendeKategorie2 As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents pGelaendeKategorie3 As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents pGelaendeKategorie4 As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents pGelaendeKategorie5 As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents pGelaendeKategorie6 As Galnelio.Controls.RadioButton.RadioButtonPicture
    ''' <summary>
    ''' labHNN, labStadtrand and labKuestenabstand use the converter text box type. The other value
    ''' fields use either a read-only label type or the plain TextBoxDescValueUnitLanguage.
    ''' </summary>
    Friend WithEvents labHNN As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents labWindlastzoneTitel As Galnelio.Controls.LabelLanguage
    Friend WithEvents labKategorieTitel As Galnelio.Controls.LabelLanguage
    Friend WithEvents labSonnen As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    ''' <summary>
    ''' The map panels come in Schneelastzonenkarte/Windlastzonenkarte pairs, one pair for each
    ''' suffix. There are 14 suffixes (DE, TR, AT, CH, LI, BE, NL, SK, GR, IT, ES, UK, FR, PL),
    ''' which makes 28 panels, declared partly here and partly from pWindlastzonenkarteIT onward.
    ''' Adding a suffix means declaring both panels of the pair.
    ''' </summary>
    Friend WithEvents pSchneelastzonenkarteDE As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteDE As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteTR As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteTR As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteAT As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteAT As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteCH As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteCH As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteLI As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteLI As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteBE As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteBE As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteNL As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteNL As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteSK As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteSK As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteGR As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteGR As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents labSchneelastzoneTitel As Galnelio.Controls.LabelLanguage
    ''' <summary>
    ''' The three ComboBoxLanguageSelfTranslatedClass fields marked Small each have a matching
    ''' labAuswahl…Small caption label.
    ''' </summary>
    Friend WithEvents comboSchneelastzoneSmall As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labAuswahlSLZSmall As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboWindlastzoneSmall As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labAuswahlWLZSmall As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboGelaendekategorieSmall As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labAuswahlGelaendekategorieSmall As Galnelio.Controls.LabelLanguage
    Friend WithEvents panWindlastzoneDummyBorder As Galnelio.Controls.Panel
    Friend WithEvents panSchnelastZoneDummyBorder As Galnelio.Controls.Panel
    Friend WithEvents panGelaendekategorieDummyBorderBottom As Galnelio.Controls.Panel
    Friend WithEvents panGelaendekaetgorieDummyBorderMiddle As Galnelio.Controls.Panel
    ''' <summary>
    ''' grpSWManuell groups the cbTiefland and cbLasteingabe check boxes and the text boxes for the
    ''' two load values entered by hand.
    ''' </summary>
    Friend WithEvents grpSWManuell As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents cbTiefland As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labSchneelastAmBoden As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labWindgeschwindigkeit As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents cbLasteingabe As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labStadtrand As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents labKuestenabstand As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents pWindlastzonenkarteIT As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteIT As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteES As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteES As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteUK As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteUK As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteFR As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteFR As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkartePL As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkartePL As Galnelio.Controls.PanelWithPictureBoxLanguage

#Region "Events"

    ''' <summary>
    ''' Each event uses a named delegate type for its signature. RaiseEvent does nothing while no
    ''' handler is attached, so raising any of these is harmless before a host subscribes.
    ''' </summary>
    Public Event OrtChanged As OrtChangedEventHandler
    Public Event LieferantChanged As LieferantChangedEventHandler
    Public Event HoleLieferantVonStandort As HoleLieferantVonStandortEventHandler
    Public Event StandortdatenHolen As StandortdatenHolenEventHandler
    Public Event GelaendeKategorieChanged As GelaendeKategorieChangedEventHandler
    Public Event WindlastzoneChanged As WindlastzoneChangedEventHandler
    Public Event SchneelastzoneChanged As SchneelastzoneChangedEventHandler
    Public Event StandortHoleBenutzerHNN As StandortHoleBenutzerHNNEventHandler 'WIN-109
    Public Event StandortSetzeZurueckBenutzerHNN As StandortSetzeZurueckBenutzerHNNEventHandler
    Public Event StandortSchreibeBenutzerHNN As StandortSchreibeBenutzerHNNEventHandler
    Public Event StandortSetzeLandUndOrt As StandortSetzeLandUndOrtEventHandler 'WIN-178
    Public Event LasteingabeChanged As LasteingabeChangedEventHandler
    Public Event TieflandChanged As TieflandChangedEventHandler ' WIN-237
    Public Event StadtabstandChanged As StadtabstandChangedEventHandler
    Public Event KuestenabstandChanged As KuestenabstandChangedEventHandler
    ''' <summary>
    ''' Unlike the other events, this one's name starts with a lower-case letter. Handlers must use
    ''' the name exactly as declared, for example in AddHandler or in a Handles clause.
    ''' </summary>
    Public Event isOnLoading As isOnLoadingEventHandler
#End Region

    ''' <summary>
    ''' This field holds a StatusMonitor.Objekt and stays Nothing until the class assigns it, so any
    ''' code that reads it must come after that assignment.
    ''' </summary>
    Private obj_manuelleLasteingabe As Galnelio.Controls.StatusMonitor.Objekt
    ''' <summary>
    ''' A Boolean field that starts as False until the class sets it.
    ''' </summary>
    Private m_raiseBenutzerHnn As Boolean
    ''' <summary>
    ''' A Decimal field that starts at 0 until the class assigns it.
    ''' </summary>
    Private m_HNN_m As Decimal
    ''' <summary>
    ''' An Integer field that starts at 0 until the class assigns it.
    ''' </summary>
    Private standard_y_parameter As Integer

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this method by default.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is Nothing when the designer added no container-owned components, and the
        ' check avoids a NullReferenceException in that case. On the finalizer path, where
        ' disposing is False, managed components are left alone because they may already have been
        ' finalized.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This runs on both paths, so the base UserControl always releases its own handle and
        ' child controls, whatever happened to the container above.
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
