Namespace LabAdmin
Partial Class FormDBManager
    Inherits System.Windows.Forms.Form

    Friend WithEvents MainTabControl As TabControl
    Friend WithEvents PrimaryTabPage As TabPage
    Friend WithEvents SecondaryTabPage As TabPage
    Friend WithEvents DeleteOperatorButton As Button
    Friend WithEvents AddOperatorButton As Button
    Friend WithEvents OperatorsListView As LabEngine.AdvancedListView
    Friend WithEvents OperatorDetailsGroup As GroupBox
    Friend WithEvents EditGroup2 As GroupBox
    Friend WithEvents OperatorLabelValueTextBox As TextBox
    Friend WithEvents OperatorLabelNameTextBox As TextBox
    Friend WithEvents PrimaryLabel As Label
    Friend WithEvents SecondaryLabel As Label
    Friend WithEvents DeleteButton2 As Button
    Friend WithEvents FourthActionButton As Button
    Friend WithEvents LabelList As LabEngine.AdvancedListView
    Friend WithEvents PrimaryColumnHeader As ColumnHeader
    Friend WithEvents ValueColumn As ColumnHeader
    Friend WithEvents OperatorLabelsGroup As GroupBox
    Friend WithEvents OperatorTypesListView2 As LabEngine.AdvancedListView
    Friend WithEvents TertiaryColumnHeader As ColumnHeader
    Friend WithEvents DeleteTypeButton As Button
    Friend WithEvents AddOperatorTypeButton As Button
    Friend WithEvents TertiaryTabPage As TabPage
    Friend WithEvents QuaternaryGroupBox As GroupBox
    Friend WithEvents OperatorTypeTitleTextBox As TextBox
    Friend WithEvents TertiaryLabel As Label
    Friend WithEvents QuaternaryTabPage As TabPage
    Friend WithEvents FifthGroupBox As GroupBox
    Friend WithEvents EditGroup As GroupBox
    Friend WithEvents ValueTextBox As TextBox
    Friend WithEvents NameTextBox As TextBox
    Friend WithEvents QuaternaryLabel As Label
    Friend WithEvents FifthLabel As Label
    Friend WithEvents DeleteButton As Button
    Friend WithEvents EighthActionButton As Button
    Friend WithEvents LabelList2 As LabEngine.AdvancedListView
    Friend WithEvents QuaternaryColumnHeader As ColumnHeader
    Friend WithEvents FifthColumnHeader As ColumnHeader
    Friend WithEvents DeleteClientButton As Button
    Friend WithEvents AddClientButton As Button
    Friend WithEvents ClientList As LabEngine.AdvancedListView
    Friend WithEvents DeleteFormButton As Button
    Friend WithEvents AddFormButton As Button
    Friend WithEvents FormsListView As LabEngine.AdvancedListView
    Friend WithEvents SixthColumnHeader As ColumnHeader
    Friend WithEvents CategoryColumnHeader As ColumnHeader
    Friend WithEvents EighthColumnHeader As ColumnHeader
    Friend WithEvents FormDesignGroup As GroupBox
    Friend WithEvents FormDescriptionTextBox As TextBox
    Friend WithEvents FormNameTextBox As TextBox
    Friend WithEvents SixthLabel As Label
    Friend WithEvents SeventhLabel As Label
    Friend WithEvents FormDesignerView As LabEngine.FormDesigner
    Friend WithEvents EighthGroupBox As GroupBox
    Friend WithEvents CategoryGroup As GroupBox
    Friend WithEvents CategoryNameBox As TextBox
    Friend WithEvents EighthLabel As Label
    Friend WithEvents DeleteCategoryButton As Button
    Friend WithEvents AddCategoryButton As Button
    Friend WithEvents CategoriesListView As LabEngine.AdvancedListView
    Friend WithEvents NinthColumnHeader As ColumnHeader
End Class
End Namespace
