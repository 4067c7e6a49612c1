Namespace LANDANEX.GUI
''' <summary>
''' Designer-Teil: die Steuerelemente, die der Code dieser Oberfläche benutzt und die kein anderer Teil deklariert.
''' Wo ein Teil sie im InitializeComponent erzeugt, stehen sie hier nur deklariert; die übrigen entstehen mit dem Objekt.
''' </summary>
Partial Class UserGestellsystem
    Friend WithEvents AnstellwinkelComboBox As New Galnelio.Controls.ComboBox
    Friend WithEvents AufstaenderverkuerzungCheckBox As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbGrundtraegerKurzeSchiene As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbKurzeSchienenVerwenden As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbSchieneDoppelt As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cmbGestellsystemtyp As New Galnelio.Controls.ComboBox
    Friend WithEvents cmbHaken As New Galnelio.Controls.ComboBox
    Friend WithEvents cmbSchiene As New Galnelio.Controls.ComboBox
    Friend WithEvents GrundtraegerComboBox As New Galnelio.Controls.ComboBox
    Friend WithEvents lblHaken As New Galnelio.Controls.LabelLanguage
    Friend WithEvents ModuleQuerCheckBox As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents pnlAufstaenderung As New Galnelio.Controls.Panel
    Friend WithEvents VerbinderCheckBox As New Galnelio.Controls.CheckBoxLanguage

    ''' <summary>
    ''' Haken und Gestellsystemtyp, die GestellsystemAufGUISchreiben in cmbHaken und cmbGestellsystemtyp
    ''' zeigt, unter den Namen, unter denen erstelleGestellsystemVonGUI die Auswahl liest.
    ''' </summary>
    Friend ReadOnly Property DachhakenComboBox As Galnelio.Controls.ComboBox
        Get
            Return cmbHaken
        End Get
    End Property

    Friend ReadOnly Property GestellsystemTypComboBox As Galnelio.Controls.ComboBox
        Get
            Return cmbGestellsystemtyp
        End Get
    End Property
End Class
End Namespace
