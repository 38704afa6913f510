Imports Excel = Microsoft.Office.Interop.Excel
Imports MainSteps
Imports numberTextBox
Imports System.Math

Partial Public Class CombinedEditor : Inherits MainStepsForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PanelBackground As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ReferenceLabelChemEco As System.Windows.Forms.Label
    Friend WithEvents UnitsLabelChemEco As System.Windows.Forms.Label
    Friend WithEvents InputValueLabelChemEco As System.Windows.Forms.Label
    Friend WithEvents ParameterLabelChemEco As System.Windows.Forms.Label
    Friend WithEvents ParameterLabelDet As System.Windows.Forms.Label
    Friend WithEvents InputValueLabelDet As System.Windows.Forms.Label
    Friend WithEvents ReferenceLabelDet As System.Windows.Forms.Label
    Friend WithEvents ParameterLabelSoil As System.Windows.Forms.Label
    Friend WithEvents UnitsLabelSoil As System.Windows.Forms.Label
    Friend WithEvents DefaultLabelSoil As System.Windows.Forms.Label
    Friend WithEvents ParameterLabelMC As System.Windows.Forms.Label
    Friend WithEvents DistributionLabelMC As System.Windows.Forms.Label
    Friend WithEvents MeanLabelMC As System.Windows.Forms.Label
    Friend WithEvents ReferenceLabelMC As System.Windows.Forms.Label
    Friend WithEvents MaxLabelMC As System.Windows.Forms.Label
    Friend WithEvents StdDevLabelMC As System.Windows.Forms.Label
    Friend WithEvents MinLabelMC As System.Windows.Forms.Label
    Friend WithEvents SourceLabelSoil As System.Windows.Forms.Label
    Friend WithEvents MaxLabelSoil As System.Windows.Forms.Label
    Friend WithEvents MinLabelSoil As System.Windows.Forms.Label
    Friend WithEvents ScrollTopRef As System.Windows.Forms.Label

    'GLOBAL VARIABLES
    'NOTE **** compare variables with the same or similar names in CombinedEdiotor5.vb
    Dim recursiveCallFlag As Boolean = False
    Dim skipLVorLBselectionChangedCode As Boolean = False 'set to true when editing values to restore param values
    Dim Parameter As New System.Windows.Forms.Label
    Dim Units As New System.Windows.Forms.Label
    Dim InputValue As New System.Windows.Forms.TextBox 'one instance only
    Dim InputNumberValue As New numberTextBox.numberTextBox
    Dim SourceLabel As New System.Windows.Forms.Label
    ''' <summary>
    ''' Declared without New, so it is Nothing until code assigns a TextBox to it.
    ''' </summary>
    Dim SourceTextBox As System.Windows.Forms.TextBox
    Dim ToolTip As New System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Nothing until ReDim sizes it, so indexing it earlier throws a NullReferenceException.
    ''' </summary>
    Dim CurrentTBdata(,,) As String

    'variables that hold current state of data displayed in listbox & particularly the most recent
    'previous state, used for storageratio parameter displays
    Dim lbPreviousSelectionIndex As Integer = 0 'used to reset react data, more likely used with the reaction data
    Dim lbSelectionsIndex As Integer 'this index is set when a new selction is made and used by any process which deals with the most recent selection
    Dim lbDataPreviousSelectionIndex As Integer = 0 '& lbDataSelectionsIndex are similar to those for the react data, but for values of data values
    Dim lbDataSelectionsIndex As Integer
    Dim NumberOfDataRows As Integer
    Dim number_data_columns As Integer

    ''' <summary>
    ''' These are created once with the form and reused, so text left from an earlier row stays
    ''' until code overwrites it.
    ''' </summary>
    Dim MinValue As New numberTextBox.numberTextBox 'only one instance needed for all textboxes
    Dim MaxValue As New numberTextBox.numberTextBox 'at the same time

    Dim CurrentEXLdataBlock(,) As String

    'variables used in editing project tab

    Public SheetNamePRJ As String
    'variables needed for processing listview and listbox editing
    Public lvSelectionIndexPrevious As Integer = 0 'used to reset EXL data, is updated with current index at end of process
    Public lvSelectionIndex As Integer 'This is the only variable used by LBselectionChangedhandler to determine which displayed EXL data block is to be created
    Public lvSelectionIndexPreviousIntoFullChemSet As Integer = 0 'used to reset react data, is updated with current index at end of process
    Public DataName As String 'parameters or name of individual soil samples or MC receptors stored here when they are selected, will be passed along to step3 and 4
    'used when uploading updated parameters data to RISC5 database
    Public DBfileName As String 'this will be full path name of ChemEco database
    Public showReferences As Boolean = True
    'will be used to hold the calling object from step 3 & 4 to avoid having multiple forms (objects) for this form
    'by loading it again (into a different object) every time it is called

    'all the following variables get their values in UpdateSheetnamesAndRowColNameLCLvars
    Dim parametersCount As Integer
    'when the tb is for a linked parameter, these variables hold info about the linked tb
    Dim editedTextbox As TextBox

    'ADDITIONAL NOTES
    'zero col is reserved for it corresponds to the listview column

    'Listview variables and constants
    Dim LV As LVstruct

    'variables needed to manage dynamic textboxes used to edit project tab parameters and ref values
    Dim ValuesPlusOptionalsColCount As Integer
    Dim dynamicTextboxCount As Integer
    Dim addRemoveRowName As String 'only used with addremove buttons
    Dim newCASnumber As String
    Dim TextboxTop() As Integer
    Dim TextboxLeft() As Integer
    'simple array to hold data values for editing TB's
    Dim CurrentEXLdataRow() As String 'this is only the displayed values which correspond to the data in the excel database
    Dim CurrentEXLdataColUsedFlag() As Boolean 'this is true if editing tb col value is changed (thus used)

    'detection limit and receptor display variables 
    ''' <summary>
    ''' Kept in step with numOfPackets: entry 0 pairs with 2 and entry 1 with 6. Both arrays must
    ''' keep the same length and order.
    ''' </summary>
    Public SheetNameDetMC() As String = {"Receptor DB", "Receptor DB MC"}
    Public numOfPackets() As Integer = {2, 6}
    Dim addRemoveReceptorDB_MCname As String
    Dim StdValue As New numberTextBox.numberTextBox
    Dim RefDBvalue As New System.Windows.Forms.TextBox
    Dim RefDBMCValue As New numberTextBox.numberTextBox
    Dim myComboBox As New System.Windows.Forms.ComboBox
    Dim ReferenceValue As New System.Windows.Forms.TextBox

    Dim Descriptions_IndexIntoEXCEL() As Integer
    Dim lSelectedIndex As Integer
    ''constants defined in MainSteps.vb***
    Dim tbVisible1, tbVisible2, tbVisible3, tbVisible4 As Boolean
    Dim sEXL_DetMC As structEXL

    'soil determinant sample variables
    Private SheetNameSoil As String = "F&T DB"
    Dim addRemoveSoilName As String

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False the call comes from the finalizer, so the managed designer
        ' components are left alone. components stays Nothing if the designer added none. The base
        ' call runs in both cases, after the components are released.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
