' Shows a dialog whose content panels become tabs according to four show flags. Both constructors
' set the flags and then call initRegisterkarte, which registers only the enabled panels as tabs.
' Afterwards they apply the background colours from Style. Only the parameterised constructor sets
' Owner and Title.
Partial Public Class FrmDatabase
    ''' <summary>
    ''' The four flags default to True, so the parameterless constructor registers all four tabs.
    ''' </summary>
    Private m_ShowOverview As Boolean = True
    Private m_ShowEdit As Boolean = True
    Private m_ShowImportExport As Boolean = True
    Private m_ShowCopy As Boolean = True

    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Name = NameOf(FrmDatabase)
        initRegisterkarte()

        BackGroundColor = Style.Color.Registerkarten.getRegisterkartenWithoutTextTopBackcolor
        pOverview.BackColor = Style.Color.Allgemein.getInhaltBackcolor
        pEdit.setMyBaseBackcolor(Style.Color.Allgemein.getInhaltBackcolor)
        pImportExport.setMyBaseBackcolor(Style.Color.Allgemein.getInhaltBackcolor)
        pCopy.setMyBaseBackcolor(Style.Color.Allgemein.getInhaltBackcolor)
    End Sub

    ''' <summary>
    ''' Der Datenbank-Dialog über p_parentForm mit p_title als Überschrift; die vier Schalter
    ''' bestimmen, welche Registerkarten (Übersicht, Bearbeiten, Import/Export, Kopieren) er zeigt.
    ''' </summary>
    Sub New(ByVal p_parentForm As Form, ByVal p_title As String, ByVal p_ShowOverview As Boolean, ByVal p_ShowEdit As Boolean, ByVal p_ShowImportExport As Boolean, ByVal p_ShowCopy As Boolean)

        InitializeComponent()

        Name = NameOf(FrmDatabase)
        ' The flags must be assigned before initRegisterkarte runs, because it reads them; calling
        ' it first would register tabs from the all-True defaults.
        m_ShowOverview = p_ShowOverview
        m_ShowEdit = p_ShowEdit
        m_ShowImportExport = p_ShowImportExport
        m_ShowCopy = p_ShowCopy
        initRegisterkarte()

        BackGroundColor = Style.Color.Registerkarten.getRegisterkartenWithoutTextTopBackcolor
        pOverview.BackColor = Style.Color.Allgemein.getInhaltBackcolor
        pEdit.setMyBaseBackcolor(Style.Color.Allgemein.getInhaltBackcolor)
        pImportExport.setMyBaseBackcolor(Style.Color.Allgemein.getInhaltBackcolor)
        pCopy.setMyBaseBackcolor(Style.Color.Allgemein.getInhaltBackcolor)

        Owner = p_parentForm
        Title = p_title
    End Sub

    ''' <summary>
    ''' Tabs are added in a fixed order: overview, edit, import/export, copy. Each is linked to its
    ''' panel by control name through NameOf. For example, flags True, False, True, False give two
    ''' tabs, overview then import/export. With all flags False, no tab is added.
    ''' </summary>
    Private Sub initRegisterkarte()
        If m_ShowOverview Then
            userRegisterkarten.addRegisterkarte("TAB_OVERVIEW", NameOf(pOverview))
        End If
        If m_ShowEdit Then
            userRegisterkarten.addRegisterkarte("TAB_EDIT", NameOf(pEdit))
        End If
        If m_ShowImportExport Then
            userRegisterkarten.addRegisterkarte("TAB_IMPORTEXPORT", NameOf(pImportExport))
        End If
        If m_ShowCopy Then
            userRegisterkarten.addRegisterkarte("TAB_COPY", NameOf(pCopy))
        End If
    End Sub

End Class
