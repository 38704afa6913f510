#Region "libraries"

Imports System
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.Data.OleDb
Imports System.ComponentModel
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports System.Configuration.Install
Imports System.Security.Permissions
Imports System.Security.Principal
Imports System.Security.Cryptography
Imports System.Collections
Imports System.ComponentModel.Design.ObjectSelectorEditor
Imports System.Windows.Forms
Imports System.Threading.Thread
Imports System.Globalization
Imports System.Drawing
Imports numberTextBox.clsNumTextBox
Imports Microsoft.Office.Interop.Excel
Imports System.Security.Cryptography.X509Certificates

#End Region

Partial Public Class MainSteps
    Inherits MainStepsForm


#Region "structures"

    Structure structEXL
        ''' <summary>
        ''' These are live Excel COM handles. The structure is not Serializable and must stay out of
        ''' ProjectData, because these objects cannot be written to the project file.
        ''' </summary>
        Public EXLapp As Microsoft.Office.Interop.Excel.Application
        Public EXLwkbs As Workbooks
        Public EXLwkb As Workbook
        Public EXLsheet As Worksheet
        Public activeSheet As Integer
    End Structure

    ''' <summary>
    ''' CHEMtbPRJ in ProjectData is saved and CHEMtbEXCEL in ProjectData_NonSer is not. As with
    ''' LBecoData, copies share their arrays.
    ''' </summary>
    <Serializable()> _
    Public Structure LBchemData
        Dim activated As Boolean
        Dim numChemsActive As Integer
        Dim numLBrows As Integer
        Dim numLBcols As Integer
        Dim chemNamesActive() As String
        Dim CASnumbersActive() As String
        Dim Chem_inUse_UseDefaultsActive() As Boolean
        Dim ChemicalNamesFromPRJ() As String
        Dim IndexIntoEXCELchemNames() As Integer
        Dim paramDesc() As String
        Dim LBpanels() As oneLBpanel
    End Structure

    ''' <summary>
    ''' Held in ProjectData_NonSer as CHEMtbVerification, so it is not saved. Its ArrayLists start
    ''' as Nothing.
    ''' </summary>
    <Serializable()> _
    Public Structure LBchemDataVerification
        Dim chemMismatchesPRJ As ArrayList
        Dim chemMismatchesData As ArrayList
        Dim chemIndexIntoChemStructure As ArrayList
    End Structure

    ''' <summary>
    ''' Copying a value of this structure copies only the array references, so both copies share the
    ''' same arrays, and changing an element through one changes it in the other. ECOtbPRJ in
    ''' ProjectData is saved and ECOtbEXCEL in ProjectData_NonSer is not, but both use this type.
    ''' Give a copy new arrays before editing it if it must stay apart.
    ''' </summary>
    <Serializable()> _
    Public Structure LBecoData
        ''' <summary>
        ''' Dim in a Structure makes the member Public. Every array declared below is Nothing until
        ''' it is sized with ReDim or assigned.
        ''' </summary>
        Dim activated As Boolean
        Dim receptorCountOfConcern As Integer
        Dim receptorCountTotal As Integer
        Dim numLBrows As Integer
        Dim numLBcols As Integer
        Dim paramDesc() As String
        Dim receptorsInUseOfConcern() As Boolean
        Dim receptorsInUse() As Boolean
        Dim receptorNames() As String
        ''' <summary>
        ''' Each panel holds its own two-dimensional data array, which is Nothing until it is
        ''' created for that panel.
        ''' </summary>
        Dim LBpanels() As oneLBpanel
        ''' <summary>
        ''' The array has three dimensions. Its bounds come from ReDim, and the structure does not
        ''' limit them.
        ''' </summary>
        Dim Eco_dataPacketsStr(,,) As String
        Dim UniqueReceptorsDataExists As Boolean
        'sync LBecoData to USEtox decision to add MT, AT, and O to the toxicityActivated boolean
        Dim toxicityActivated As Boolean  'this is a collective boolean to use to enable the toxicity tabs if any of the toxicities are activated.
        Dim num_MT_AT_ToxicityLBrows As Integer
        Dim num_Uptakes_ToxicityLBrows As Integer
        Dim num_Others_ToxicityLBrows As Integer
        Dim numToxicityLBcols As Integer
        Dim LBmammalianToxicityPanels() As oneLBpanel
        Dim LBavianToxicityPanels() As oneLBpanel
        Dim LBuptakesToxicityPanels(,) As oneLBpanel
        Dim LBothersToxicityPanels(,) As oneLBpanel
    End Structure

    ''' <summary>
    ''' This is marked Serializable, but the field that holds it, ECOtbVerification, is in
    ''' ProjectData_NonSer, so it is not saved. Each ArrayList is Nothing in a new value and must be
    ''' created before items are added.
    ''' </summary>
    <Serializable()> _
    Public Structure LBecoDataVerification
        Dim ecoMismatchesPRJ As ArrayList
        Dim ecoMismatchesEXCEL As ArrayList
        Dim ecoMismatchesData As ArrayList
        Dim ecoIndexIntoEcoStructure As ArrayList
    End Structure

    ''' <summary>
    ''' Arrays of this type appear on both sides of the saved and unsaved pair: RecDBMCtbPRJ() in
    ''' ProjectData is saved, and RecDBMCtbEXCEL() in ProjectData_NonSer is not.
    ''' </summary>
    <Serializable()> _
    Public Structure LBrecDBMCData
        Dim activated As Boolean
        Dim numReceptorsInUse As Integer
        Dim numLBrows As Integer
        Dim numLBcols As Integer
        Dim receptorNamesInUse() As String
        Dim paramDesc() As String
        Dim LBpanels() As oneLBpanelRecDBMC
    End Structure

    ''' <summary>
    ''' This is kept unsaved in ProjectData_NonSer as an array parallel to RecDBMCtbEXCEL(). Each
    ''' element's ArrayLists must be created before use.
    ''' </summary>
    <Serializable()> _
    Public Structure LBrecDBMCdataVerification
        Dim recDBMCmismatchesPRJ As ArrayList
        Dim recDBMCmismatchesEXCEL As ArrayList
        Dim recDBMCmismatchesData As ArrayList
        Dim recDBMCindexIntoRecDBMCStructure As ArrayList
    End Structure

    ''' <summary>
    ''' The soil values follow the same pattern. SOILtbPRJ is saved with the project and SOILtbEXCEL
    ''' is not, and copies share their arrays.
    ''' </summary>
    <Serializable()> _
    Structure LBsoilData
        Dim activated As Boolean
        Dim numSoilsInUse As Integer
        Dim numLBrows As Integer
        Dim numLBcols As Integer
        Dim soilNamesInUse() As String
        Dim paramDesc() As String
        Dim LBpanels() As oneLBpanel
    End Structure

    ''' <summary>
    ''' This is held in ProjectData_NonSer, so it is not saved. Its ArrayLists start as Nothing.
    ''' </summary>
    <Serializable()> _
    Structure LBsoilDataVerification
        Dim soilMismatchesPRJ As ArrayList
        Dim soilMismatchesEXCEL As ArrayList
        Dim soilMismatchesData As ArrayList
        Dim soilIndexIntoSoilStructure As ArrayList
    End Structure

    <Serializable()> _
    Structure oneLBtoxicityPanel
        Dim data() As String
    End Structure

    ''' <summary>
    ''' oneLBpanel and oneLBpanelRecDBMC have the same layout but are distinct types, so a value of
    ''' one cannot be assigned to the other. Both are saved inside project data, so changing either
    ''' one alters the stored layout.
    ''' </summary>
    <Serializable()> _
    Structure oneLBpanel
        Dim data(,) As String
    End Structure

    <Serializable()> _
    Structure oneLBpanelRecDBMC
        Dim data(,) As String
    End Structure

    ''' <summary>
    ''' Saved through ProjectData.RecDB. RecDefns_Row_Count and RecDefns_EXCEL_Row_Count are plain
    ''' integers, and nothing in the structure ties them to the lengths of the arrays.
    ''' </summary>
    <Serializable()> _
    Structure RecDefns
        Dim RecDefns_GroupDescriptions() As String
        Dim RecDefns_Tags() As String
        Dim RecDefns_Descriptions() As String
        Dim RecDefns_Descriptions_IndexIntoEXCELRecDefns() As Integer
        Dim RecDefns_Units() As String
        Dim RecDefns_Min() As Double
        Dim RecDefns_Max() As Double
        Dim RecDefns_ToolTip() As String
        Dim RecDefns_RouteNumsStr() As String
        Dim RecDefns_RouteNumbers(,) As Integer
        Dim RecDefns_RouteNumbersCount() As Integer
        Dim RecDefns_Calculated() As String
        Dim RecDefns_Row_Count As Integer
        Dim RecDefns_EXCEL_Row_Count As Integer
    End Structure

    ''' <summary>
    ''' Values of this type are saved through ProjectData.RDBMC(), including the contents of every
    ''' ArrayList field below.
    ''' </summary>
    <Serializable()> _
    Structure ReceptorDBAndMCdata
        Dim needToRead_Receptor_DB As Boolean
        Dim needToRead_Receptor_DB_MC As Boolean
        Dim RecDBandMC_footnotesCount As Integer
        Dim RecDBandMC_footnotes() As String
        Dim RecDBandMC_title_database As String
        Dim RecDBandMC_title_first_row As Integer 'used in write Data to XLS
        Dim RecDBandMC_title_last_row As Integer  'used in write Data to XLS
        Dim RecDBandMC_title_first_col As Integer 'used in write Data to XLS
        Dim RecDBandMC_title_last_col As Integer 'used in write Data to XLS

        Dim RecDBandMC_parameters_label_row As Integer
        Dim RecDBandMC_parameters_first_row As Integer
        Dim RecDBandMC_parameters_last_row As Integer
        Dim RecDBandMC_parameters_first_col As Integer
        Dim RecDBandMC_parameters_last_col As Integer
        Dim RecDBandMC_parameters_first_col_Alpha As String
        Dim RecDBandMC_parameters_last_col_Alpha As String

        Dim RecDBandMC_keys_label_row As Integer
        Dim RecDBandMC_keys_first_row As Integer
        Dim RecDBandMC_keys_last_row As Integer
        Dim RecDBandMC_keys_first_col As Integer
        Dim RecDBandMC_keys_last_col As Integer
        Dim RecDBandMC_keys_first_col_Alpha As String
        Dim RecDBandMC_keys_last_col_Alpha As String

        Dim RecDBandMC_units_first_row As Integer
        Dim RecDBandMC_units_last_row As Integer
        Dim RecDBandMC_units_first_col As Integer
        Dim RecDBandMC_units_last_col As Integer

        Dim RecDBandMC_data_label_row As Integer
        Dim RecDBandMC_data_first_row As Integer
        Dim RecDBandMC_data_last_row As Integer
        Dim RecDBandMC_data_first_col As Integer
        Dim RecDBandMC_data_last_col As Integer
        Dim RecDBandMC_data_first_col_Alpha As String
        Dim RecDBandMC_data_last_col_Alpha As String

        Dim RecDBandMC_footnotes_label_row As Integer
        Dim RecDBandMC_footnotes_first_row As Integer
        Dim RecDBandMC_footnotes_last_row As Integer
        Dim RecDBandMC_footnotes_first_col As Integer
        Dim RecDBandMC_footnotes_last_col As Integer
        Dim RecDBandMC_footnotes_first_col_Alpha As String
        Dim RecDBandMC_footnotes_last_col_Alpha As String

        Dim RecDBandMC_variables_label_row As Integer
        Dim RecDBandMC_variables_first_row As Integer
        Dim RecDBandMC_variables_last_row As Integer
        Dim RecDBandMC_variables_first_col As Integer
        Dim RecDBandMC_variables_last_col As Integer
        Dim RecDBandMC_variables_first_col_Alpha As String
        Dim RecDBandMC_variables_last_col_Alpha As String

        Dim RecDBandMC_data_packets_count As Integer

        Dim RecDBandMC_dataRowsCount As Integer
        Dim RecDBandMC_Row_Descriptions() As String
        Dim RecDBandMC_Col_Descriptions() As String
        Dim RecDBandMC_Col_Receptor_Descriptions() As String
        Dim RecDBandMC_units() As String
        Dim RecDBandMC_Row_Count As Integer
        Dim RecDBandMC_Col_Count As Integer
        Dim RecDBandMC_variableNames() As String
        Dim RecDBandMC_rowNames() As String
        ''' <summary>
        ''' This is a two-dimensional array of ArrayLists, so the array and each list are separate
        ''' objects. Each cell is Nothing until a list is created for it. Every item placed in a
        ''' list is saved with the project, so only serializable items may be added.
        ''' </summary>
        Dim RecDBandMC_dataPacketsStr(,) As ArrayList
        ''' <summary>
        ''' Assigning RecDBandMC_dataPacketsStr to this field, or copying cells across, shares the
        ''' same ArrayList objects, so a change to one is seen in the other. A separate copy needs
        ''' new ArrayLists filled from the old ones.
        ''' </summary>
        Dim RecDBandMC_dataPacketsStrOrg(,) As ArrayList

        ''' <summary>
        ''' dataPacketFlags is a structure, so reading an element of this array into a local
        ''' variable gives a copy. Set fields through the array element itself, or write the local
        ''' back, for the change to stay.
        ''' </summary>
        Dim RecDBandMC_dataPacketsFlags() As dataPacketFlags
        Dim RecDBandMC_dataPacketsValueCol() As Integer

        Dim RecDBandMC_DefaultDataStr(,) As String
        Dim RecDBandMC_performValidityCheckOfPacketDataCol() As Boolean
    End Structure

    ''' <summary>
    ''' The chemical data set in use, PDNS.CHEM. It is filled from a DBchemEcoData sheet and is not
    ''' saved. Each cell of the packet arrays is an ArrayList that is Nothing until created.
    ''' </summary>
    Structure CHEMdata
        Dim needToRead_Chem_DB As Boolean
        Dim needToRead_Chem_DB_names As Boolean
        Dim needInitialData As Boolean
        Dim Chem_needToSetInUseFlags As Boolean
        Dim Chem_footnotesCount As Integer
        Dim Chem_footnotes() As String
        Dim Chem_title_database As String
        Dim Chem_title_first_row As Integer
        Dim Chem_title_last_row As Integer
        Dim Chem_title_first_col As Integer
        Dim Chem_title_last_col As Integer

        Dim Chem_parameters_label_row As Integer
        Dim Chem_parameters_first_row As Integer
        Dim Chem_parameters_last_row As Integer
        Dim Chem_parameters_first_col As Integer
        Dim Chem_parameters_last_col As Integer
        Dim Chem_parameters_first_col_Alpha As String
        Dim Chem_parameters_last_col_Alpha As String

        Dim Chem_keys_label_row As Integer
        Dim Chem_keys_first_row As Integer
        Dim Chem_keys_last_row As Integer
        Dim Chem_keys_first_col As Integer
        Dim Chem_keys_last_col As Integer
        Dim Chem_keys_first_col_Alpha As String
        Dim Chem_keys_last_col_Alpha As String

        Dim Chem_units_first_row As Integer
        Dim Chem_units_last_row As Integer
        Dim Chem_units_first_col As Integer
        Dim Chem_units_last_col As Integer

        Dim Chem_data_label_row As Integer
        Dim Chem_data_first_row As Integer
        Dim Chem_data_last_row As Integer
        Dim Chem_data_first_col As Integer
        Dim Chem_data_last_col As Integer
        Dim Chem_data_first_col_Alpha As String
        Dim Chem_data_last_col_Alpha As String

        Dim Chem_footnotes_label_row As Integer
        Dim Chem_footnotes_first_row As Integer
        Dim Chem_footnotes_last_row As Integer
        Dim Chem_footnotes_first_col As Integer
        Dim Chem_footnotes_last_col As Integer
        Dim Chem_footnotes_first_col_Alpha As String
        Dim Chem_footnotes_last_col_Alpha As String

        Dim Chem_variables_label_row As Integer
        Dim Chem_variables_first_row As Integer
        Dim Chem_variables_last_row As Integer
        Dim Chem_variables_first_col As Integer
        Dim Chem_variables_last_col As Integer
        Dim Chem_variables_first_col_Alpha As String
        Dim Chem_variables_last_col_Alpha As String
        Dim Chem_data_packets_count As Integer

        Dim Chem_dataRowsCount As Integer
        Dim Chem_totalCount As Integer
        Dim Chem_selectedActiveCount As Integer
        Dim Chem_logKowPacketCol As Integer
        Dim Chem_names() As String
        Dim Chem_CASnumbers() As String
        Dim Chem_parameterNames() As String
        Dim Chem_units() As String
        Dim Chem_variableNames() As String
        Dim Chem_inUse() As Boolean
        Dim Chem_inUse_UseDefaults() As Boolean
        Dim Chem_indexIntoCHEMtb() As Integer
        Dim Chem_selectedChemicals_mapIndexIntoChemicalData() As Integer
        Dim Chem_DegradationRateLowDefault() As String
        Dim Chem_DegradationRateLowDefaultSelected() As String
        Dim Chem_parameterDegrRateHigh() As String
        Dim Chem_parameterMCL() As String
        Dim Chem_dataPacketsStr(,) As ArrayList
        Dim Chem_dataPacketsStrOrg(,) As ArrayList
        Dim Chem_dataPacketsFlags() As dataPacketFlags
        Dim Chem_data_performValidityCheckOfPacketDataCol() As Boolean

        Dim Chem_mammalianToxicity() As ArrayList
        Dim Chem_mammalianToxicityOrg() As ArrayList
        Dim Chem_avianToxicity() As ArrayList
        Dim Chem_avianToxicityOrg() As ArrayList
        Dim Chem_uptakeToxicity(,) As ArrayList
        Dim Chem_uptakeToxicityOrg(,) As ArrayList
        Dim Chem_otherToxicity(,) As ArrayList
        Dim Chem_otherToxicityOrg(,) As ArrayList
    End Structure

    ''' <summary>
    ''' One eco data set (PDNS.ECO_REC, ECO_MT, ECO_AT and ECO_TOX(eSMU to ePTECO)), laid out as
    ''' CHEMdata. Not saved.
    ''' </summary>
    Structure ECOdata
        Dim needToRead_Eco_Receptor_DB As Boolean
        Dim needToRead_Mammalian_Toxicity As Boolean
        Dim needToRead_Avian_Toxicity As Boolean
        Dim needToRead_Uptake As Boolean
        Dim ECO_Scenario As String
        Dim Eco_footnotesCount As Integer
        Dim Eco_footnotes() As String
        Dim Eco_title_database As String
        Dim Eco_title_first_row As Integer
        Dim Eco_title_last_row As Integer
        Dim Eco_title_first_col As Integer
        Dim Eco_title_last_col As Integer

        Dim Eco_parameters_label_row As Integer
        Dim Eco_parameters_first_row As Integer
        Dim Eco_parameters_last_row As Integer
        Dim Eco_parameters_first_col As Integer
        Dim Eco_parameters_last_col As Integer
        Dim Eco_parameters_first_col_Alpha As String
        Dim Eco_parameters_last_col_Alpha As String

        Dim Eco_keys_label_row As Integer
        Dim Eco_keys_first_row As Integer
        Dim Eco_keys_last_row As Integer
        Dim Eco_keys_first_col As Integer
        Dim Eco_keys_last_col As Integer
        Dim Eco_keys_first_col_Alpha As String
        Dim Eco_keys_last_col_Alpha As String

        Dim Eco_units_first_row As Integer
        Dim Eco_units_last_row As Integer
        Dim Eco_units_first_col As Integer
        Dim Eco_units_last_col As Integer

        Dim Eco_data_label_row As Integer
        Dim Eco_data_first_row As Integer
        Dim Eco_data_last_row As Integer
        Dim Eco_data_first_col As Integer
        Dim Eco_data_last_col As Integer
        Dim Eco_data_first_col_Alpha As String
        Dim Eco_data_last_col_Alpha As String

        Dim Eco_footnotes_label_row As Integer
        Dim Eco_footnotes_first_row As Integer
        Dim Eco_footnotes_last_row As Integer
        Dim Eco_footnotes_first_col As Integer
        Dim Eco_footnotes_last_col As Integer
        Dim Eco_footnotes_first_col_Alpha As String
        Dim Eco_footnotes_last_col_Alpha As String

        Dim Eco_variables_label_row As Integer
        Dim Eco_variables_first_row As Integer
        Dim Eco_variables_last_row As Integer
        Dim Eco_variables_first_col As Integer
        Dim Eco_variables_last_col As Integer
        Dim Eco_variables_first_col_Alpha As String
        Dim Eco_variables_last_col_Alpha As String
        Dim Eco_data_packets_count As Integer

        Dim Eco_parametersTotalCount As Integer
        Dim Eco_receptorCount As Integer
        Dim Eco_receptorCountOfConcern As Integer
        Dim Eco_receptorNames() As String
        Dim Eco_receptorsInUseOfConcern() As Boolean
        Dim Eco_inUse() As Boolean
        Dim Eco_editorIndex() As Integer
        Dim Eco_indexInto_REC_MT_AT_TOXtb() As Integer
        Dim Eco_parameterNames() As String
        Dim Eco_units() As String
        Dim Eco_variableNames() As String
        Dim Eco_dataPacketsStr(,) As ArrayList
        Dim Eco_dataPacketsStrOrg(,) As ArrayList
        Dim Eco_dataPacketsFlags() As dataPacketFlags
        Dim Eco_data_performValidityCheckOfPacketDataCol() As Boolean
    End Structure

    ''' <summary>
    ''' The layout and contents of one database sheet as read from Excel (chemical, eco, receptor
    ''' or soil). The Chem_Sheet_, Eco_Sheet_ and Soil_Sheet_ members are used only for that kind
    ''' of sheet. Not saved.
    ''' </summary>
    Structure DBchemEcoData
        Dim Sheet_footnotesCount As Integer
        Dim Sheet_footnotes() As String
        Dim Sheet_title_database As String
        Dim Sheet_title_first_row As Integer
        Dim Sheet_title_last_row As Integer
        Dim Sheet_title_first_col As Integer
        Dim Sheet_title_last_col As Integer

        Dim Sheet_parameters_label_row As Integer
        Dim Sheet_parameters_first_row As Integer
        Dim Sheet_parameters_last_row As Integer
        Dim Sheet_parameters_first_col As Integer
        Dim Sheet_parameters_last_col As Integer
        Dim Sheet_parameters_first_col_Alpha As String
        Dim Sheet_parameters_last_col_Alpha As String

        Dim Sheet_keys_label_row As Integer
        Dim Sheet_keys_first_row As Integer
        Dim Sheet_keys_last_row As Integer
        Dim Sheet_keys_first_col As Integer
        Dim Sheet_keys_last_col As Integer
        Dim Sheet_keys_first_col_Alpha As String
        Dim Sheet_keys_last_col_Alpha As String

        Dim Sheet_units_first_row As Integer
        Dim Sheet_units_last_row As Integer
        Dim Sheet_units_first_col As Integer
        Dim Sheet_units_last_col As Integer

        Dim Sheet_data_label_row As Integer
        Dim Sheet_data_first_row As Integer
        Dim Sheet_data_last_row As Integer
        Dim Sheet_data_first_col As Integer
        Dim Sheet_data_last_col As Integer
        Dim Sheet_data_first_col_Alpha As String
        Dim Sheet_data_last_col_Alpha As String

        Dim Sheet_footnotes_label_row As Integer
        Dim Sheet_footnotes_first_row As Integer
        Dim Sheet_footnotes_last_row As Integer
        Dim Sheet_footnotes_first_col As Integer
        Dim Sheet_footnotes_last_col As Integer
        Dim Sheet_footnotes_first_col_Alpha As String
        Dim Sheet_footnotes_last_col_Alpha As String

        Dim Sheet_variables_label_row As Integer
        Dim Sheet_variables_first_row As Integer
        Dim Sheet_variables_last_row As Integer
        Dim Sheet_variables_first_col As Integer
        Dim Sheet_variables_last_col As Integer
        Dim Sheet_variables_first_col_Alpha As String
        Dim Sheet_variables_last_col_Alpha As String
        Dim Sheet_data_packets_count As Integer

        Dim Sheet_dataRowsCount As Integer
        Dim Sheet_rowNames() As String
        Dim Sheet_CASnumbers() As String
        Dim Sheet_rowParameterNames() As String
        Dim Sheet_units() As String
        Dim Sheet_variableNames() As String
        Dim Sheet_selectedChemEco_mapIndexIntoChemEcoData() As Integer
        Dim Sheet_dataPacketsStr(,) As ArrayList
        Dim Sheet_dataPacketsFlags() As dataPacketFlags

        Dim Chem_Sheet_DegradationRateLowDefault() As String
        Dim Chem_Sheet_DegradationRateLowDefaultSelected() As String
        Dim Chem_Sheet_parameterDegrRateHigh() As String
        Dim Chem_Sheet_parameterMCL() As String
        Dim Chem_Sheet_performValidityCheckOfPacketDataCol() As Boolean
        Dim Eco_Sheet_inUse() As Boolean
        Dim Eco_Sheet_editorIndex() As Integer
        Dim Eco_Sheet_performValidityCheckOfPacketDataCol() As Boolean
        Dim Soil_Sheet_Types() As String
        Dim Soil_Sheet_performValidityCheckOfPacketDataCol() As Boolean
    End Structure

    <Serializable()> _
    Structure dataPacketFlags
        Dim highestIndex As Integer
        Dim inUseFlag() As Boolean
        Dim dataPacketsValueCol As Integer
        Dim DBcolumnOffsetFromValue() As Integer
    End Structure

    ''' <summary>
    ''' Not marked Serializable, so this flag is never saved. UserData keeps its own
    ''' UseCommaInNumber, which is saved with the project.
    ''' </summary>
    Structure numberFormatter
        Dim UseCommaInNumber As Boolean
    End Structure

    <Serializable()> _
    Structure Receptor_Textbox
        Dim RecTB_ReadDataDefaults As Boolean
        Dim RecTB_Tag() As String
        Dim RecTB_Descriptions() As String
        Dim RecTB_Units() As String
        Dim RecTB_DescriptionsAndUnits() As String
        Dim RecTB_Descriptions_IndexIntoRecDefns() As Integer
        Dim RecTB_Descriptions_IndexIntoEXCELRecDefns() As Integer
        Dim RecTB_DataTop(,) As Integer
        Dim RecTB_DataLeft(,) As Integer
        Dim RecTB_DataName(,) As String
        Dim RecTB_UserDataStr(,) As String
        Dim RecData_DefaultDataStr(,) As String
        Dim RecData_UserDataStr(,) As String
        Dim RecTB_Det_RowCount As Integer
        Dim RecTB_MC_ReadDataDefaults As Boolean
        Dim RecTB_MC_Tag() As String
        Dim RecTB_MC_Descriptions() As String
        Dim RecTB_MC_Units() As String
        Dim RecTB_MC_DescriptionsAndUnits() As String
        Dim RecTB_MC_Descriptions_IndexIntoRecDefns() As Integer
        Dim RecTB_MC_Descriptions_IndexIntoEXCELRecDefns() As Integer
        Dim RecTB_MC_DataTop(,) As Integer
        Dim RecTB_MC_DataLeft(,) As Integer
        Dim RecTB_MC_DataName(,) As String
        Dim RecTB_MC_UserDataStr(,) As String
        Dim RecTB_MC_RowCount As Integer
        Dim RecData4bHuman_MC_ReceptorIndex As Integer
        Dim RecData4bHuman_MC_ReceptorSelection As String
        Dim RecData_MC_DefaultDataStr(,,) As String
        Dim RecData_MC_UserDataStr(,) As String
    End Structure

    ''' <summary>
    ''' Saved through ProjectData.RDC. The second index of each array is the chemical.
    ''' </summary>
    <Serializable()> _
    Structure DCdata
        Dim DCindexCurrentlySelected As Integer
        Dim DCchemConcentrationsStr(,) As String
        Dim DCchemConcentrations_BackCalcStr(,) As String
        Dim DCuseDefaultValuesFlag(,) As Boolean
        Dim DCtop(,) As Integer
        Dim DCleft(,) As Integer
    End Structure

    ''' <summary>
    ''' Saved through ProjectData.RDC_MC.
    ''' </summary>
    <Serializable()> _
    Structure DCMC_Textbox
        Dim DCtb_MC_RowCount As Integer
        Dim DCtb_MC_Descriptions() As String
        Dim DCtb_MC_DataTop(,) As Integer
        Dim DCtb_MC_DataLeft(,) As Integer
        Dim DCtb_MC_DataName(,) As String
        Dim DCtb_MC_DataValid() As Boolean
        Dim DCtb_MC_useDefaultValuesFlag(,) As Boolean
        Dim DCtb_MC_DefaultDataStr(,,) As String
        Dim DCtb_MC_UserDataStr(,,) As String
        Dim DCtb_MC_Data_Str(,,) As String
    End Structure


    ''' <summary>
    ''' Saved through ProjectData.theFiles(), so the full byte contents of each file are stored
    ''' inside the project file. Each file's size adds directly to the size of the project file.
    ''' </summary>
    <Serializable()> _
    Structure byteFileData
        ''' <summary>
        ''' numFiles is a separate count and is not tied to the length of oneFile. Keep them in step
        ''' when files are added or removed.
        ''' </summary>
        Dim numFiles As Integer
        Dim oneFile() As fileData
    End Structure

    <Serializable()> _
    Structure fileData
        ''' <summary>
        ''' The path is stored as text exactly as it was at save time. Nothing in this structure
        ''' keeps it valid on another machine.
        ''' </summary>
        Dim fullPath As String
        Dim data() As Byte
    End Structure

    ''' <summary>
    ''' The contents of one GRF file, filled by ReadGRFfileData. Not saved.
    ''' </summary>
    Structure GRFfileData
        Dim NumDataSets As Integer
        Dim NumDataPointsPerSet As Integer
        Dim TimeInterval As Double
        Dim GRFfileDataArray() As GRFdataSet
    End Structure

    ''' <summary>
    ''' One data set of a GRF file: the chemical and its values at each time step.
    ''' </summary>
    Structure GRFdataSet
        Dim Chemical As String
        Dim IsSelected As Boolean
        Dim Xmax As Double
        Dim Ymax As Double
        Dim Yvalues() As Double
    End Structure

    ''' <summary>
    ''' Not marked Serializable and not a field of ProjectData, so a value of this type is not
    ''' written to the project file.
    ''' </summary>
    Structure licKey
        Dim k As String
    End Structure

    ''' <summary>
    ''' Saved through ProjectData.PU. The input values are kept as strings while Min, Max and
    ''' InitialDefault are Doubles, so comparisons need a conversion first.
    ''' </summary>
    <Serializable()> Public Structure PlantUptake
        Dim needToRead_PlantUpdate As Boolean
        Dim UseDefaultPlantValuesFlag As Boolean
        Dim Title As String
        Dim Count As Integer
        Dim AccessibleNamesNlbl() As String
        Dim AccessibleNamesNtb() As String
        Dim AccessibleNamesRangeNlbl() As String
        Dim Top() As Integer
        Dim Descriptions() As String
        Dim Units() As String
        Dim InputValuesStr() As String
        Dim VariableName() As String
        Dim Min() As Double
        Dim Max() As Double
        Dim ToolTipText() As String
        Dim Calculated() As String
        Dim InitialDefault() As Double
    End Structure

    ''' <summary>
    ''' The chemical-specific parameter list, PDNS.CS and PDNS.ECO_CS. Not saved. As in PlantUptake,
    ''' the input values are strings and Min and Max are Doubles.
    ''' </summary>
    Public Structure ChemicalSpecific
        Dim needToRead_ChemicalSpecific As Boolean
        Dim Count As Integer
        Dim XLSsheetName() As String
        Dim Descriptions() As String
        Dim Units() As String
        Dim InputValuesStr() As String
        Dim Min() As Double
        Dim Max() As Double
        Dim ToolTipText() As String
        Dim Default_Database() As String
        Dim DefaultChemicalParameterName() As String
        Dim ChemPacket_inUseStep3Or4() As Integer
        Dim Parameters_inUseStep3() As Boolean
        Dim Parameters_inUseStep4() As Boolean
        Dim Used_In_Step3Model() As Used_In_Step3Model_Data
        Dim Used_In_Step4Route() As String
        Dim Used_In_Food_Web() As String
        Dim Used_In_Plant_Uptake() As String
    End Structure

    ''' <summary>
    ''' Marked Serializable, but the three fields that use it (SWQ_CD, SED_CD, SOIL_CD) are in
    ''' ProjectData_NonSer. The criteria read into them are not saved with the project, and
    ''' needToReadCriteriaData starts as False in a new value.
    ''' </summary>
    <Serializable()> Public Structure SWQsedSoilCriteriaData
        Dim CDchemIndexUsed() As Integer
        Dim CDkeyChecked() As Boolean
        Dim CDkeyIndexUsed() As Integer
        Dim CDchemUsed() As String
        Dim CDkeyUsed() As String
        Dim CDkeyUsedCount As Integer
        Dim needToReadCriteriaData As Boolean
        Dim criteriaKeyCount As Integer
        Dim criteriaKey() As String
        Dim country() As String
        Dim agency() As String
        Dim type() As String
        Dim timeFrame() As String
        Dim other() As String
        Dim units() As String
        Dim chemNameCount As Integer
        Dim chemName() As String
        Dim CAS() As String
        Dim unitsRow As Integer
        Dim unitsColLeft As Integer
        Dim unitsColRight As Integer
        Dim countryRow As Integer
        Dim agencyRow As Integer
        Dim typeRow As Integer
        Dim otherRow As Integer
        Dim dataRowTop As Integer
        Dim dataColLeft As Integer
        Dim dataRowBottom As Integer
        Dim dataColRight As Integer
    End Structure

    ''' <summary>
    ''' Saved through ProjectData.GroupFTDefns(). SoilPRJ() holds FandT_DB_Soil values, so that type
    ''' must also be Serializable for saving to work.
    ''' </summary>
    <Serializable()> Public Structure SFTDefns
        Dim NeedToRead_FandTDefnsData As Boolean
        Dim GroupDefValuesSize As Integer 'this is the number of variables
        Dim lastRow As Integer 'lastRow of the block of data that defines the variables
        Dim AquiferTitle As String 'this string is the title of the current aquifer sheet being used
        Dim UseDefaultStep3aValuesFlag As Boolean
        Dim SoilIndexSelected As Integer  'maps to RISC4's boxSoil.SelectedIndex -1
        Dim SFTDefnsDescriptions() As String  'the variables being grabbed from the spreadsheet cells and held
        Dim SFTDefnsDescriptionsUsedNow() As Boolean
        Dim SFTDefnsDescriptionsUsedEver() As Boolean
        Dim Units() As String
        Dim MinValues() As Double
        Dim MaxValues() As Double
        Dim InputValues() As String
        Dim AccessibleNamesNtb(,) As String 'giving a name for the numeric text boxes for screen reader accessibility
        Dim AccessibleNamesLbl() As String
        Dim AccessibleNamesRangeLbl() As String
        Dim VariableName() As String
        Dim SoilTypeValuesStr(,) As String
        Dim ComboBoxTextStr() As String 'used as a 2nd column header for the soil combo box
        Dim GroupValues() As Double 'the soil numeric specific values extracted from the cells
        Dim ToolTipText() As String 'used to hold the tooltip for the variable
        Dim CalculatedFlag() As String  'used to denote whether the variable is calculated in EAD for step 5
        Dim DatabaseColumnLabel() As String  'first header column in the database
        Dim InitialDefaultStr() As String  'first header column in the database
        ''' <summary>
        ''' This is an array of FandT_DB_Soil values, sized separately from the other arrays in this
        ''' structure.
        ''' </summary>
        Dim SoilPRJ() As FandT_DB_Soil
        'SoilPRJ() is the vector in PRJ that holds the variable values that user edits.
        'SoilPRJ() is salted to 1 in FillOutSoilArrays only after user selects another soil.  This makes HT-3a-F read only and FillOutDefaultSoilData creates the default data and copy it into
        'SoilPRJ again.

    End Structure

    ''' <summary>
    ''' One soil parameter across the soil types, an element of SFTDefns.SoilPRJ(), so it is saved.
    ''' The per-type arrays are indexed by soil type.
    ''' </summary>
    <Serializable()> Public Structure FandT_DB_Soil
        Dim Soil_parameterName As String
        Dim Soil_Units As String
        Dim SoilParamTypesCol As Integer
        Dim Soil_UnitsCol As Integer
        Dim Soil_ValuesRow As Integer
        Dim Soil_TypesCount As Integer
        Dim Soil_Types() As String
        Dim Soil_ValuesStr() As String
        Dim Soil_MinSoilRangeStr() As String
        Dim Soil_MaxSoilRangeStr() As String
        Dim Soil_ReferenceStr() As String
    End Structure


    ''' <summary>
    ''' Saved through ProjectData.SbPRJ, so every row and column bound here persists with the
    ''' project.
    ''' </summary>
    <Serializable()> _
    Structure SoilBounds
        Dim Soil_FootnotesCount As Integer
        Dim Soil_Footnotes() As String
        Dim Soil_title_database As String
        Dim soil_header_label_col As Integer  'used in write Data to XLS
        Dim Soil_title_first_row As Integer 'used in write Data to XLS
        Dim Soil_title_last_row As Integer  'used in write Data to XLS
        Dim Soil_title_first_col As Integer 'used in write Data to XLS
        Dim Soil_title_last_col As Integer 'used in write Data to XLS

        Dim Soil_parameters_first_row As Integer
        Dim Soil_parameters_last_row As Integer
        Dim Soil_parameters_first_col As Integer
        Dim Soil_parameters_last_col As Integer

        Dim Soil_units_first_row As Integer
        Dim Soil_units_last_row As Integer
        Dim Soil_units_first_col As Integer
        Dim Soil_units_last_col As Integer

        Dim Soil_data_label_row As Integer
        Dim Soil_data_first_row As Integer
        Dim Soil_data_last_row As Integer
        Dim Soil_data_first_col As Integer
        Dim Soil_data_last_col As Integer
        Dim Soil_data_first_col_Alpha As String
        Dim Soil_data_last_col_Alpha As String

        Dim Soil_footnotes_label_row As Integer
        Dim Soil_footnotes_first_row As Integer
        Dim Soil_footnotes_last_row As Integer
        Dim Soil_footnotes_first_col As Integer
        Dim Soil_footnotes_last_col As Integer
        Dim Soil_footnotes_first_col_Alpha As String
        Dim Soil_footnotes_last_col_Alpha As String

        Dim Soil_variables_label_row As Integer
        Dim Soil_variables_first_row As Integer
        Dim Soil_variables_last_row As Integer
        Dim Soil_variables_first_col As Integer
        Dim Soil_variables_last_col As Integer
        Dim Soil_variables_first_col_Alpha As String
        Dim Soil_variables_last_col_Alpha As String
    End Structure

    ''' <summary>
    ''' The soil database contents: PD.SOILDB and the two halves of SoilUnique, all saved. Bounds
    ''' as in SoilBounds, data packets as in DBchemEcoData.
    ''' </summary>
    <Serializable()> _
    Structure FandT_DB_Soil_from_file
        Dim needToRead_FandT_DB_soil As Boolean
        Dim Soil_FootnotesCount As Integer
        Dim Soil_Footnotes() As String
        Dim Soil_title_database As String
        Dim Soil_header_label_col As Integer
        Dim Soil_title_first_row As Integer
        Dim Soil_title_last_row As Integer
        Dim Soil_title_first_col As Integer
        Dim Soil_title_last_col As Integer

        Dim Soil_parameters_label_row As Integer
        Dim Soil_parameters_first_row As Integer
        Dim Soil_parameters_last_row As Integer
        Dim Soil_parameters_first_col As Integer
        Dim Soil_parameters_last_col As Integer
        Dim Soil_parameters_first_col_Alpha As String
        Dim Soil_parameters_last_col_Alpha As String

        Dim Soil_keys_label_row As Integer
        Dim Soil_keys_first_row As Integer
        Dim Soil_keys_last_row As Integer
        Dim Soil_keys_first_col As Integer
        Dim Soil_keys_last_col As Integer
        Dim Soil_keys_first_col_Alpha As String
        Dim Soil_keys_last_col_Alpha As String

        Dim Soil_units_first_row As Integer
        Dim Soil_units_last_row As Integer
        Dim Soil_units_first_col As Integer
        Dim Soil_units_last_col As Integer

        Dim Soil_data_label_row As Integer
        Dim Soil_data_first_row As Integer
        Dim Soil_data_last_row As Integer
        Dim Soil_data_first_col As Integer
        Dim Soil_data_last_col As Integer
        Dim Soil_data_first_col_Alpha As String
        Dim Soil_data_last_col_Alpha As String

        Dim Soil_footnotes_label_row As Integer
        Dim Soil_footnotes_first_row As Integer
        Dim Soil_footnotes_last_row As Integer
        Dim Soil_footnotes_first_col As Integer
        Dim Soil_footnotes_last_col As Integer
        Dim Soil_footnotes_first_col_Alpha As String
        Dim Soil_footnotes_last_col_Alpha As String

        Dim Soil_variables_label_row As Integer
        Dim Soil_variables_first_row As Integer
        Dim Soil_variables_last_row As Integer
        Dim Soil_variables_first_col As Integer
        Dim Soil_variables_last_col As Integer
        Dim Soil_variables_first_col_Alpha As String
        Dim Soil_variables_last_col_Alpha As String
        Dim Soil_data_packets_count As Integer

        Dim Soil_Types() As String
        Dim Soil_rowNames() As String
        Dim Soil_units() As String
        Dim Soil_dataPacketsStr(,) As ArrayList
        Dim Soil_dataPacketsStrOrg(,) As ArrayList
        Dim Soil_dataPacketsFlags() As dataPacketFlags
        Dim Soil_data_performValidityCheckOfPacketDataCol() As Boolean
    End Structure

    ''' <summary>
    ''' Both halves are saved through ProjectData.SOILTest, one from the project side and one from
    ''' the Excel side.
    ''' </summary>
    <Serializable()> _
    Structure SoilUnique
        Dim SOILDBuniquePRJ As FandT_DB_Soil_from_file
        Dim SOILDBuniqueEXCEL As FandT_DB_Soil_from_file
    End Structure

    ''' <summary>
    ''' Saved with every project through myUserData, so the machine, user and system details here
    ''' travel with the project file. They describe whatever was stored when the file was saved, not
    ''' the machine that is loading it.
    ''' </summary>
    <Serializable()> Public Structure UserData
        ''' <summary>
        ''' The culture is serialized with the project. After loading, this is the stored culture
        ''' and not the culture of the running thread.
        ''' </summary>
        Dim CI As CultureInfo
        Dim EnvironmentalVariable() As String
        Dim ExcelName As String
        Dim ExcelVersion As String
        Dim ExcelVersionMajor As Integer
        Dim FileName As String
        Dim licenseProviderEmail As String
        Dim MachineName As String
        Dim OSVersion As String
        Dim OSfullName As String
        Dim ProgramFiles As String
        Dim RegID As String
        Dim RISC5version As String
        Dim SystemDirectory As String
        Dim WindowsVersion As String
        Dim UserName As String
        ''' <summary>
        ''' The dates are kept as String, not Date, so loading does no date conversion. Their format
        ''' is whatever text was written.
        ''' </summary>
        Dim UTCdatePRJsaved As String
        Dim UTCdateEXEcreated As String
        Dim X86or64bitFromRegistry As String
        Dim userSystemCode As String
        Dim FV As FileVersions  'only used if the 'system code' is 999 and you just want the FV information
        ''' <summary>
        ''' This is the saved counterpart of numberFormatter.UseCommaInNumber, which is not saved.
        ''' </summary>
        Dim UseCommaInNumber As Boolean  'this tells you if the spreadsheet is hard-coded to use commas or not
    End Structure

    ''' <summary>
    ''' Saved through UserData.FV. Each member holds the UTC date of one program or database file
    ''' as text from getUTCFileInfo.
    ''' </summary>
    <Serializable()> Public Structure FileVersions
        Dim ECOreceptorCalculationsVer As String
        Dim HumanReceptorDatabaseVer As String
        Dim MasterMacrosVer As String
        Dim RISCchemicalDBver As String
        Dim RISCinternalDatabaseVer As String
        Dim SoilPropertiesDatabaseVer As String
        Dim RISC5Ver As String
        Dim GWFT_64_DialogVer As String
        Dim riscCalcV5Ver As String
    End Structure

    <Serializable()> Structure Used_In_Step3Model_Data
        Dim Packed As String
        Dim count As Integer
        Dim Unpacked() As String
    End Structure

    ''' <summary>
    ''' Flags in ProjectData.DegradationUseDefault. Values taken from the literals the code uses
    ''' there: 0 before and 1 after the chemical's default is loaded (2, a saved value, is unnamed).
    ''' </summary>
    Enum PD_DegradationDefaults
        defaultNotUsed = 0
        defaultInitialized = 1
    End Enum

#End Region

#Region "Random Pieces Needed for RISC 5"

#Region "nonSerializedProjectData"

    '--------------------------------------------------------------------------------
    ' Any variable in ProjectData_NonSer has to be reset each time initializeProjectData
    ' is called and initializeProjectData is called whenever a new PRJ is opened
    ' so create this structure for variables that you do not wish to save to the PRJ
    ' you can store EXL variables in ProjectData_NonSer so they do not have to 
    ' exist in every Class that needs to talk to EXL.  It can be local to DDOM.
    ' The same thing for texbox data, such as ntbERvalue.  
    ' Note:  this class was created as a way to create variables in ALL classes 
    '        but variables that were not part of ProjectData. A better way is to
    '         simply make variables in MainSteps public, but placed in a separate
    ' section so that they get 'initialized in FormMain's initializeProjectData()
    ' and Form1's initializeProjectData().
    '--------------------------------------------------------------------------------

    Structure ProjectData_NonSer
        ''' <summary>
        ''' This structure is not marked Serializable and is never written to the project file. A
        ''' new value starts every field at Nothing, False or zero, so anything read here must be
        ''' filled again for each project.
        ''' </summary>
        Dim DefaultExt As String 'this is the 4 character string that defines the default extension to used when ran.
        Dim NeedToSaveProjectFile As Boolean  'this denotes there is something in the PRJ file that needs to be written to disk.
        ' You make it true when a change is made to the PRJ variables that will require another save. In FormMain when
        ' a user clicks on the SAVE (disk) icon, if the needToSaveProjectFile is true, then SavePRJ() is called in
        ' MainSteps which calls EXEfNameValue() to set it to false.
        Dim XLS_MapForStep3a(,) As String
        Dim XLS_MapForStep3b(,) As String
        Dim XLS_RouteDefns(,) As String
        Dim XLS_FandTdefns(,) As String
        Dim XLS_Receptordefns(,) As String
        Dim XLS_PlantUptake(,) As String
        Dim XLS_ChemicalSpecific(,) As String   'these are the chemical specific Kd, etc.  If using a manual chem database (i.e., CHEMDM5B) it is just the global.  Of using SDFILE, then th
        Dim XLS_ChemicalDB(,) As String  'this is the main chemical database stored in excel, whether it is manual or SDFILE (CHEM5DB).
        Dim XLS_SWQcriteria(,) As String
        Dim XLS_SedimentCriteria(,) As String
        Dim XLS_SoilCriteria(,) As String
        Dim XLS_Eco_ReceptorDB(,) As String

        Dim XLS_ChemicalSpecificEco(,) As String
        Dim XLS_MammalianToxicity(,) As String
        Dim XLS_AvianToxicity(,) As String

        Dim XLS_SmallMammalUptake(,) As String
        Dim XLS_WormUptake(,) As String
        Dim XLS_BenthicUptake(,) As String
        Dim XLS_FishUptake(,) As String
        Dim XLS_PlantUptakeEco(,) As String


        Dim XLS_FandTDB(,) As String
        Dim XLS_ReceptorDB(,) As String
        Dim XLS_ReceptorDBMC(,) As String


        Dim XLS_ChemicalSpecificIndexStr() As String
        Dim XLS_ChemicalSpecificDesc() As String
        Dim XLS_ChemicalSpecificMin() As Double
        Dim XLS_ChemicalSpecificMax() As Double

        ''' <summary>
        ''' These flags start as False in a new value, so no flush is pending until code sets one.
        ''' </summary>
        Dim willNeedToFlushXLS_ChemicalDB As Boolean
        Dim willNeedToFlushXLS_ReceptorDB As Boolean
        Dim willNeedToFlushXLS_ReceptorDBMC As Boolean
        Dim willNeedToFlushXLS_FandTDB As Boolean
        Dim willNeedToFlushXLS_Eco_ReceptorDB As Boolean

        ''' <summary>
        ''' This and the following data sets are not saved. They start empty for each new value of
        ''' this structure and must be loaded again for each project.
        ''' </summary>
        Dim DB As DBchemEcoData
        Dim CHEM As CHEMdata
        Dim SWQ_CD As SWQsedSoilCriteriaData  'this holds the SWQ criteria from database
        Dim SED_CD As SWQsedSoilCriteriaData  'this holds the SWQ criteria from database
        Dim SOIL_CD As SWQsedSoilCriteriaData  'this holds the SWQ criteria from database

        Dim ECO_REC As ECOdata
        Dim ECO_CS As ChemicalSpecific
        Dim ECO_MT As ECOdata
        Dim ECO_AT As ECOdata
        Dim ECO_TOX() As ECOdata
        Dim CS As ChemicalSpecific
        Dim TDS() As Date

        Dim NumberOfGroupsCurrentlySelected As Integer 'this variable holds how many of the groups (data in the map that is required by Step3a or 3b) showing in the user interface
        Dim GroupCurrentlyRequiredFlag(,) As Boolean 'this holds whether a given group in Step3a is required (by number of models in Map) or it is an optional button that is unchecked.

        ''' <summary>
        ''' The rate type is held as a String, so the value 1 in the comment is the text "1".
        ''' Compare it as text or convert it first.
        ''' </summary>
        Dim DegradationRateTitle() As String                          'this is the titles of degradation choices (solid, aq, gas, etc.)
        ''' <summary>
        ''' A value of 1 here means the choice skips straight to Step3b Done.
        ''' </summary>
        Dim DegradationRateType() As String                           'if 1 then it is model independent, no variables required, skip it altogether and have it go to Step3b Done.
        Dim DegradationRateIndexInto_DegradationUseDefault() As String  'this will take the degradation choice, find it in model map 5 and point to which index into DegradationUseDefault column to use.

        Dim DegradationRateNames() As String                          'These are the actual variable names, such as first-order air degradation.
        Dim MapStep3aModelColumnsSelected() As Integer  'this will index through this array 8 times, and put in the column in the map that this variable chose.  The column denotes which model the variable is associated with.
        Dim MapStep3aIndexGroupButtonsRequired() As Integer 'this holds the index of a model button (in VBY, rows 0 to the last row of the map having a group on it) in the map such that the cell in the 4th column of the map
        'contains the same number as the number appended to FTMODEL_B to make the button name.
        Dim CHEMtbEXCEL As LBchemData
        Dim CHEMtbVerification As LBchemDataVerification
        Dim numChemDataMismatches As Integer
        Dim indextbIntoChem() As Integer 'used in step2labelHumanRec_SelectionChanged() () to map into the T- labels

        Dim ECOtbEXCEL As LBecoData
        Dim ECOtbVerification As LBecoDataVerification
        Dim numEcoDataMismatches As Integer

        ''' <summary>
        ''' These three arrays are indexed together, one element per receptor data set. Resize all
        ''' of them together.
        ''' </summary>
        Dim RecDBMCtbEXCEL() As LBrecDBMCData
        Dim RecDBMCtbVerification() As LBrecDBMCdataVerification
        Dim numRecDBMCDataMismatches() As Integer

        Dim indextbIntoRecDB() As Integer 'used in step2labelHumanRec_SelectionChanged() () to map into the Rec-database labels
        Dim indextbIntoRecDBMC() As Integer 'this allows you to map into the textboxes on the forms using an index into the MC data into the textboxes, not into the RecTBMC data
        'with the step3a first column of T labels thing.

        Dim SOILtbVerification As LBsoilDataVerification
        Dim SOILtbEXCEL As LBsoilData
        Dim numSOILDataMismatches As Integer
        Dim indextbIntoSoil() As Integer    'used to check that the Soil Data in the PRJ file is consistent with the database file.


    End Structure

#End Region

#Region "ProjectData"

    '--------------------------------------------------------------------------------
    ' Any variable in ProjectData will be saved in the PRJ file
    ' if you do not want it saved in the PRJ file use 
    ' nonSerializedProjectData which has to be reset for every new PRJ file that
    ' you open up.  Make sure you place the reset in initializeProjectData.
    '--------------------------------------------------------------------------------
    <Serializable()> _
    Structure ProjectData
        ''' <summary>
        ''' Every field here is written to the project file when ProjectData is serialized with the
        ''' binary formatter, so each field's type must itself be marked Serializable. A field whose
        ''' type is not marked makes saving throw. Renaming, removing or retyping a field changes
        ''' the stored layout, and project files saved before the change can then fail to load,
        ''' because fields are matched by name and type.
        ''' </summary>
        Dim ProjectDesc As String
        Dim CurrentShortFileName As String
        Dim SaveDate As String
        Dim CurrentSaveFileName As String

        Dim SynchronizeTheChemAndSoilData As Boolean

        Dim Step_1_complete As Boolean
        Dim Step_2_complete As Boolean

        Dim Step_3_complete As Boolean
        Dim Step_3Model_complete As Boolean
        Dim Step_3DC_complete As Boolean

        Dim Step_4Human_complete As Boolean
        Dim Step_4Eco_Complete As Boolean

        Dim Step_5_complete As Boolean
        Dim ShowBackCalculationDataRequest As Boolean

        Dim Step_3a_complete As Boolean
        Dim Step_3a_complete_Override As Boolean

        Dim Step_3b_complete As Boolean
        Dim Step_3c_complete As Boolean
        Dim Step_3d_complete As Boolean


        ''' <summary>
        ''' This is saved with the project and is Nothing until sized. Its length must cover every
        ''' index used from DCsourcesInUse.
        ''' </summary>
        Dim DCsourcesInUseCompleted() As Boolean

        Dim DCMCsourcesInUseCompleted() As Boolean

        Dim Step_4a_complete As Boolean
        Dim Step_4b_complete As Boolean
        Dim Step_4c_complete As Boolean
        Dim Step_4d_complete As Boolean

        Dim Step_4aEco_Complete As Boolean
        Dim Step_4bEco_Complete As Boolean
        Dim Step_4bHumanDet_Complete As Boolean  'to signify 4b human deterministic risk completion step 4b, bound to step 4 home 
        Dim Step_4bHumanMC_Complete As Boolean  'to signfy 4b human MC data entry completion but need to bind to step 4b, bound to step 4-home
        Dim Step_4cEco_Complete As Boolean
        Dim Step_4_EcoPre_EcologicalScreeningChecklist_Complete As Boolean
        Dim Step_4_EcoPre_ViewFirstCriteria_Complete As Boolean
        Dim Step_4_EcoPre_ViewSecondCriteria_Complete As Boolean

        ''' <summary>
        ''' Only 0, 1 or 2 are valid here. Anything else falls outside the meanings listed below.
        ''' </summary>
        Dim Step_5CalcType_Complete As Integer
        '1 indicates that the Carc and Nonc, C & NC total risks have been calculated for the first time and written to the XLS (see following boolean).
        '2 indicates that these calculations have been done for the second time - the ones that MC does.
        'thus, it is only possible to be 0, 1, or 2.

        'Step 2
        Dim Step2Choice As String

        'Step2LBs in FormExtend
        Dim ResetDCandECOconcentrationsFlag As Boolean  'this boolean denotes whether model results need to be reset: yes, if modeling concentrations have changed
        Dim Step3HumanDCdeterministicChosen As Boolean

        'Step 3 Soil
        Dim rbDiffusionOnly As Boolean
        Dim rbEnterQsoil As Boolean
        Dim rbQsoil_to_Qb As Boolean  'Section 4.1 says that you can enter any one of seven variables to calculate Qsoil
        Dim rbCalculateQsoil As Boolean

        'SOIL
        Dim ntbLbValueStr As String
        Dim ntbWbValueStr As String
        Dim ntbHbValueStr As String
        Dim ntbERValueStr As String
        Dim ntbLcrackValueStr As String
        Dim ntbZcrackValueStr As String
        Dim ntbEtaValueStr As String
        Dim ntbThetaTValueStr As String
        Dim ntbThetaWValueStr As String
        Dim ntbQsoilValueStr As String
        Dim ntbDeltaPValueStr As String
        Dim ntbKvValueStr As String
        Dim ntbRcrackValueStr As String
        Dim ntbQsoil_to_QbValueStr As String

        'Variable names and units don't exist in the PRJ until after Step 3 is visited by viewing groups
        '1 or 2 or 3 or 4.  We are not checking these variables and units for changes from the DATADEFAULTS.XLS.
        ' If these change then the PRJ will have the wrong description. We assume that CUS (various aquifer properties)
        ' will never have their units or descriptions changed or removed.
        ' This has changed because we are now using HT-3A-D, HT-3A-F, HT-3a-CUS
        ' to hold textbox variables that the user can change descriptions, add, remove, and change units.
        ' This requires that we check the labels of those tbs.  See above that it is required that
        ' you must check this info, including descriptions, if you use variables that are placed in text boxes instead
        ' of labels.

        Dim lbQsoilParam() As String
        Dim lbQsoilUnits() As String


        Dim Step4bEcoOtherPropertiesBound As Integer

        Dim Step5Risk As Boolean

        Dim tbMCruns As String
        Dim rbMCselectKeyChecked As Boolean
        Dim tbMCkey As String

        Dim PlantUptakeModelUsed As Boolean
        Dim PU As PlantUptake
        'three factors which tell you that EXCEL files exist
        Dim EXCELfilesIncluded As String
        ''' <summary>
        ''' Every file listed here is embedded byte for byte in the saved project.
        ''' </summary>
        Dim theFiles() As byteFileData


        Dim needToRead_EXCELDataFlag As Boolean
        Dim needToRead_Map_for_Step_3a As Boolean
        Dim needToRead_FandTdefns As Boolean
        Dim needToRead_Map_for_Step_3b As Boolean
        Dim needToRead_Route_Defns As Boolean
        Dim needToRead_Receptor_Defns As Boolean
        ''' <summary>
        ''' This is saved with the project. It is Nothing until sized, so check it before indexing.
        ''' </summary>
        Dim needToReadDCMCfromDefaultData() As Boolean

        'EAD calcs -- for Back Calculation
        Dim BackCalcComplete As Boolean
        Dim rbForward As Boolean

        'Data
        Dim myUserData As UserData

        'EMAIL data from web or direct
        Dim emailVendor As String

        'TwoTabs
        Dim aquaticFoodWeb As Boolean
        Dim terrestrialFoodWeb As Boolean

        'Step2LBs
        Dim ExposureMediaSoil As Boolean
        Dim ExposureMediaGW As Boolean
        Dim ExposureMediaSW As Boolean
        Dim ExposureMediaSed As Boolean
        Dim ExposureMediaIAir As Boolean
        Dim ExposureMediaOAir As Boolean

        Dim Modeled As Boolean

        'Step3Source
        'this tells how many sources there are for a project.  Currently a max is 4 sources. O to not specified 0, deterministic leaching from a
        'source (1), direct contact from a source (2), groundwater source uptake (3), surface water source uptake (4), or a sediment source uptake (5).  The numbers denote the order
        'that they appear on the TreeView in Step 3.

        Dim DCsourcesInUse() As Integer        'How many deterministic sources: 0 = not specified,
        'direct contact source chosen in source chosen, you look
        'up in this array. it is the index into DCsourcesInUse
        'which gives you the number assigned to direct contact
        'as it shows up in the tree as a 1 convention or 2
        'convention depending on organizational convention.
        'It would be 2 under exposure media convention.
        Dim DCsourcesInUseTitle() As String

        Dim SWDirectSourceEco As Boolean
        Dim SedDirectSourceEco As Boolean
        Dim SoilDirectSourceEco As Boolean

        Dim swModeledEco As Boolean
        Dim sedModeledEco As Boolean
        Dim soilModeledEco As Boolean

        Dim directMediaSoil As Boolean
        Dim directMediaSW As Boolean
        Dim directMediaSed As Boolean
        Dim nDirectMedia As Integer

        Dim OnSiteExposureLocation As String

        Dim SourceChosen As String
        Dim SourceChosenNo As Integer
        Dim DirectSourceChosen As String
        Dim SourceDepletionOption As String
        Dim SoilLocation As String

        'Step3DegModels and pass to BMP
        Dim ModelNames() As String  'holds all the currently effective top-level models: these models now are Soil (soil screening and LEACH), Unsaturated Zone, OEHHA (indoor and outdoor air), GW, and Surface
        '(direct contact soil, and SW, Sed, FCM1, and FCM2), and
        Dim noModelNames As Integer 'tells how many are in the above list, something less than 15 and more than 10.

        'Step3Source
        Dim BmpBase1Filename As String  'Holds the base1_...HTML variable from  in the resources file

        'Step3DegModel InhalationAir, Aquatic and Volitilization
        Dim IAirmodel As String  'holds the indoor air models
        Dim IAirSource As String
        Dim SWmodel As String
        Dim GWmodel As String

        'Step3DegModel Outdoor air model
        Dim OAirModel As String
        Dim OAirSource As String

        'Step3DegModel Eco models
        Dim GWmodelEco As String
        Dim SWmodelEco As String

        Dim OnLeaching As Boolean
        Dim OffLeaching As Boolean
        Dim Particulates As Boolean  'displays the volatilization and fugitive dust sub-model in Step3a
        Dim OnVolOAir As Boolean   'displays the volatilization and fugitive dust sub-model in Step3a, for use in the outdoor air model for volatilization from soil
        Dim OffVolOAir As Boolean
        Dim OnVolIAir As Boolean
        Dim OffVolIAir As Boolean

        Dim OnGWbeneath As Boolean
        Dim OnGWImpacts As Boolean  'this is an on-off condition for the soil-to-groundwater to be used.
        Dim OffGWtoSW As Boolean

        'Step3DegMediaGW ingestion
        Dim GWIngestion As Boolean

        Dim OnDirectSoil As Boolean
        'DegMediaDirect (sw, sed)
        Dim OffLeachingEco As Boolean  'this is used to turn off the sediment leaching
        Dim OffGWtoSWEco As Boolean

        'for Screening Step3b
        Dim SbPRJ As SoilBounds  'this is the Soil Bounds for HT-3a-D, HT-3a-F, etc. the sheet showing the user editable soils
        Dim SOILDB As FandT_DB_Soil_from_file  'the variable descriptions and set of soils coming from the database file
        ''' <summary>
        ''' Each element is saved with all its ArrayLists, so the size of the project file grows
        ''' with the data packets held here.
        ''' </summary>
        Dim RDBMC() As ReceptorDBAndMCdata
        ''' <summary>
        ''' This is the saved member of the pair. CHEMtbEXCEL in ProjectData_NonSer has the same
        ''' type but is not saved.
        ''' </summary>
        Dim CHEMtbPRJ As LBchemData
        ''' <summary>
        ''' This is saved, while ECOtbEXCEL in ProjectData_NonSer is not. Assigning one to the other
        ''' shares the arrays inside.
        ''' </summary>
        Dim ECOtbPRJ As LBecoData
        ''' <summary>
        ''' This is saved, while SOILtbEXCEL in ProjectData_NonSer is not. Assigning one to the
        ''' other shares the arrays inside.
        ''' </summary>
        Dim SOILtbPRJ As LBsoilData
        ''' <summary>
        ''' This is saved, while RecDBMCtbEXCEL() in ProjectData_NonSer is not. The two arrays are
        ''' sized and filled separately.
        ''' </summary>
        Dim RecDBMCtbPRJ() As LBrecDBMCData
        Dim SOILTest As SoilUnique

        Dim Step2VariableSelectedColumn() As Integer
        Dim UsingSomeModelConcentrations As Boolean
        Dim Step3aGroupingsCollected As Boolean  'this flag will be set to true when the group sheets are all collected, the question is have they? If not they will be.
        'once the SFTDefnsCollection is all collected, this flag tells you that you have done it already and do not have to do it again.

        Dim GroupIndexCurrentlySelected As Integer ' this tells which of the group buttons are pressed in the step3a choice of variables to view

        Dim ValidVariableNamesCount As Integer
        Dim ValidVariableNames() As String
        Dim FandTdescriptions() As String
        Dim FandTunits() As String
        Dim FandTgroupFirstRowIndex() As Integer
        Dim FandTgroupLastRowIndex() As Integer

        Dim GroupsStep3aTotalNumber As Integer 'this is the total number of groupings in step 3a  All of them, not just the ones chosen in the subset, to adjust textbox tops.
        Dim GroupIndex() As String
        Dim GroupNames() As String
        Dim GroupRow() As Integer
        Dim GroupStep3aTop() As Integer  'this hols the tb.top value
        Dim GroupStep3aChecked() As Boolean
        Dim GroupStep3aButtonsInUse() As Boolean
        Dim GroupSoilPRJValid() As Boolean

        Dim Step3aModelNames() As String
        'DegradationModels and noDegradationModels: 
        Dim DegradationUseDefault(,) As Integer
        Dim DegradationValueStr(,) As String
        Dim DegradationReferenceStr(,) As String
        Dim DegradationDescriptions() As String
        Dim GroupFTDefns() As SFTDefns

        'RISC-4 Variables
        Dim NumberModelTypes As Integer  'this will be either 11 or 9, 9 for human models and 11 for eco models.  It tells the size of the next three variables
        Dim NumberSourceTypes As Integer   '12 (same as in Step3Source.vb routine) or 8 for human or eco models.
        Dim SourceIndexCurrentlySelected As Integer  'keeps track of which source the user's cursor is locked on -- basically as the user enter a row, since there can be a maximum of 10 selectable rows
        'in step3b there can a maximum of 4 source selectable rows.  The soil, leaching, direct contact rows are like headers (they cause no source data to output to the cells until Step3c.
        Dim NumberStep2Models As Integer
        Dim Step2ModelsSelected() As String
        Dim ModelTypes() As String
        Dim ModelTypesIndex() As Integer
        Dim SourceModelTypes() As String
        Dim SourceTypes() As String
        Dim SourceTypesInUse() As Boolean
        Dim SourceRateTitles() As String 'this array hols the name of the unaltered rate titles that are copied into the Numeric text box array SOURCE_NTB(i,j)
        Dim SourceTPHrequired() As String
        Dim SourceUseDefaultValuesFlag(,) As Boolean    'if true use default values; if false, use what user enters
        Dim SourceDataValid() As Boolean
        Dim SourceTop() As Integer  'this hols the ntb.top value
        Dim SourceChecked() As Boolean
        Dim Concentrations_AccessibleName(,,) As String
        Dim Concentrations_Source_TPH_MWStr(,,) As String
        Dim Concentrations_Source_TPH_BackCalcStr(,) As String


        'RISC-4 Variables that contain molecular weight information
        Dim MWinclude() As Boolean
        Dim MWtop() As Integer
        Dim MWleft() As Integer
        Dim MolecularWeightStr() As String


        'RISC-4 Step3c
        Dim SimTimeStep3C As Double ' is currently set to 30.0 years this is the simulation time that represents an infinite time
        Dim TimeStepStep3c As Double 'is the Simulation time (years?) that gives the length of the time increment between steps
        Dim PulseTimeStep3c As Double 'is the pulse time that represents the time from t=0 to the end of when the source made a significant contribution.

        'Ecological Information
        Dim EcoTerrestrialWebDone As Boolean
        Dim EcoParametersDone As Boolean  'this is the overarching group of parameters used to screen the database
        Dim EcoScreenChecklistDone As Boolean  'this is the ecological checklist screen
        Dim needToCreateLBmammalianToxicityPanels As Boolean
        Dim needToCreateLBavianToxicityPanels As Boolean
        Dim needToCreateLBUptakesToxicityPanels As Boolean
        Dim needToCreateLBotherToxicityPanels As Boolean

        'RISC-4 Screening (Step3b) Eco Step4_EcoPre_EcologicalChecklist variables
        Dim rbQ1yes As Boolean
        Dim rbQ2yes As Boolean
        Dim rbQ3yes As Boolean
        Dim rbQ4yes As Boolean
        Dim rbQ5yes As Boolean
        Dim CriteriaCheckboxStateSW() As Boolean
        Dim CriteriaCheckboxStateSED() As Boolean
        Dim CriteriaCheckboxStateSOIL() As Boolean
        Dim CriteriaKeySW() As String
        Dim CriteriaKeySED() As String
        Dim CriteriaKeySOIL() As String
        Dim CriteriaKeySWisNothing As Boolean
        Dim CriteriaKeySEDisNothing As Boolean
        Dim CriteriaKeySOILisNothing As Boolean
        Dim CriteriaIncludeRisk As Boolean
        Dim CriteriaIncludeFootnotes As Boolean

        'SWQ check box true for checked SWQ false for Sediment
        Dim rbSWQ As Boolean

        'Step3b eco stuff comes in here
        Dim Foc As Double
        Dim SiteSize As Double

        'Human and Eco Deterministic and Probabilistic
        Dim Step4bHumanDeterministicRBstate As Integer

        'these next variables are used in both Human and Eco risk calculations in Step 4b and Step 4c
        Dim Routes() As Boolean
        Dim RoutesDescriptions() As String
        Dim RoutesAssociatedMedia() As String
        Dim RoutesAssociatedSources() As String
        Dim NeedToReadStep4bDetFromDefaultData As Boolean

        'Step4b humanExposureDeterministic screen
        Dim RecDB As RecDefns
        Dim RecTb As Receptor_Textbox

        Dim RDC As DCdata
        Dim RDC_MC As DCMC_Textbox

        Dim rbReceptorCountOne As Boolean
        Dim rbReceptorCountTwo As Boolean

        Dim RecCheckBoxAdditiveState As Boolean

        'Step4b Human Exposure Deterministic
        Dim ReceptorAdditiveDataIndex() As Integer

        Dim RecComboBoxReceptorSelection() As String
        Dim RecTextBoxNewReceptorDesc() As String

        Dim RecData4bIsVerifiedValid() As Boolean

        Dim NeedToReadStep4bMCfromDefaultData As Boolean

        Dim Eco_toxicityParametersSpecified As Boolean

        'Step5Risk
        Dim rbUseURF As Boolean
        Dim rbUseRfC As Boolean

        Dim Step5RiskRadioBState As Integer  'denotes the radio boxes indicating that the cancer risks, hazards, both cancer and noncancer risks and hazards, or nothing are being requested.
        Dim Step5CleanupRadioBState As Integer

        'Step5CumBasic


        Dim AveragingTimeUse As Boolean
        Dim AveragingTime As Double

        Dim ZBRENTconvergeTol As Double

        'Step5Ind
        Dim Step5IndDataEntered As Boolean    'this tells if the user has entered values for a specific run 2 combobox, textbox, radioButton.
        Dim Step5IndUseDefaults As Boolean
        Dim Step5IndCBstate() As Boolean
        Dim Step5IndTBvaluesStr(,) As String


        'Step5Cum
        Dim Step5CumDataEntered As Boolean    'this tells if the user has entered values for a specific run 1 combobox, textbox, radioButton.
        ''' <summary>
        ''' The risk and hazard totals are kept as text, so the saved file holds them as they were
        ''' written and not as numbers.
        ''' </summary>
        Dim Step5TotalCarcRisk1 As String
        Dim Step5TotalCarcRisk2 As String
        Dim Step5TotalHazard1 As String
        Dim Step5TotalHazard2 As String

    End Structure


#End Region


#End Region


End Class
