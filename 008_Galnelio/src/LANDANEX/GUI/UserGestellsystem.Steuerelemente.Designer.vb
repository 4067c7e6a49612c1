Namespace LANDANEX.GUI
''' <summary>
''' Designer-Teil: die Steuerelemente, die der Code dieser Oberfläche benutzt und die kein anderer Teil deklariert.
''' Wo ein Teil sie im InitializeComponent erzeugt, stehen sie hier nur deklariert; die übrigen entstehen mit dem Objekt.
''' </summary>
Partial Class UserGestellsystem
    Friend WithEvents cbSchieneDoppelt As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cmbSchiene As New Galnelio.Controls.ComboBox
    Friend WithEvents GrundtraegerComboBox As New Galnelio.Controls.ComboBox
    Friend WithEvents pnlAufstaenderung As New Galnelio.Controls.Panel
    Friend WithEvents VerbinderCheckBox As New Galnelio.Controls.CheckBoxLanguage

    ''' <summary>
    ''' Die Steuerelemente des Designer-Teils (UserGestellsystem.2.Designer) unter den Namen, unter denen
    ''' GestellsystemAufGUISchreiben sie füllt und erstelleGestellsystemVonGUI die Auswahl liest: dieselbe
    ''' Liste der Gestellsystemtypen, die der Haken mit ihrer Beschriftung, die Optionen kurzer Grund- und
    ''' Modulträger und der Aufständerungswinkel, die der Typ-Handler (UserGestellsystem.4) je Typ zeigt.
    ''' </summary>
    Friend ReadOnly Property cmbGestellsystemtyp As Galnelio.Controls.ComboBox
        Get
            Return comboGestellsystemTyp
        End Get
    End Property

    Friend ReadOnly Property GestellsystemTypComboBox As Galnelio.Controls.ComboBox
        Get
            Return comboGestellsystemTyp
        End Get
    End Property

    Friend ReadOnly Property cmbHaken As Galnelio.Controls.ComboBox
        Get
            Return comboDachhaken
        End Get
    End Property

    Friend ReadOnly Property DachhakenComboBox As Galnelio.Controls.ComboBox
        Get
            Return comboDachhaken
        End Get
    End Property

    Friend ReadOnly Property lblHaken As Galnelio.Controls.LabelLanguage
        Get
            Return labBefestigungsmittel
        End Get
    End Property

    Friend ReadOnly Property cbGrundtraegerKurzeSchiene As Galnelio.Controls.CheckBoxLanguage
        Get
            Return cbGrundTragerkurzVerwenden
        End Get
    End Property

    Friend ReadOnly Property cbKurzeSchienenVerwenden As Galnelio.Controls.CheckBoxLanguage
        Get
            Return cbModulTragerkurzVerwenden
        End Get
    End Property

    Friend ReadOnly Property AufstaenderverkuerzungCheckBox As Galnelio.Controls.CheckBoxLanguage
        Get
            Return cbGrundTragerkurzVerwenden
        End Get
    End Property

    Friend ReadOnly Property ModuleQuerCheckBox As Galnelio.Controls.CheckBoxLanguage
        Get
            Return cbModulTragerkurzVerwenden
        End Get
    End Property

    Friend ReadOnly Property AnstellwinkelComboBox As Galnelio.Controls.ComboBox
        Get
            Return comboAustaenderungsWinkel_Grad
        End Get
    End Property
End Class
End Namespace
