Module ModuleGlobalVariables

    ''' <summary>
    ''' Members follow the order of RECPT_sheet_dataPacketNames, so VALUE is "Value" and REFERENCE
    ''' is "Reference".
    ''' </summary>
    Public Enum RECPT_PDS
        VALUE = 0
        REFERENCE
    End Enum

    ''' <summary>
    ''' MEAN through MAX (1 to 4) follow the same order as DCMC_ColumnNames entries 1 to 4. The full
    ''' order must match RECPT_MC_sheet_dataPacketNames.
    ''' </summary>
    Public Enum RECPT_MC_PDS
        VALUE = 0
        MEAN
        STDDEV
        MIN
        MAX
        REFERENCE
    End Enum

    ''' <summary>
    ''' Order must match Chem_Eco_sheet_dataPacketNames, entry for entry.
    ''' </summary>
    Public Enum Chem_Eco_PDS
        VALUE = 0
        REFERENCE
        EQUATION
        CONSTANT1
        CONSTANT2
        FOOTNOTE
    End Enum


    ''' <summary>
    ''' Order must match SOIL_sheet_dataPacketNames, entry for entry.
    ''' </summary>
    Public Enum SOIL_PDS ' data packet structure
        VALUE = 0
        MIN
        MAX
        REFERENCE
    End Enum

    ''' <summary>
    ''' Each packet size equals the member count of its enum, for example six for Chem_Eco_PDS and
    ''' four for SOIL_PDS. Adding a member means updating the enum, the size and the matching packet
    ''' names array.
    ''' </summary>
    Public Const CHEM_ECO_PACKET_SIZE = 6
    Public Const SOIL_PACKET_SIZE = 4
    Public Const RECPT_PACKET_SIZE = 2
    Public Const RECPT_MC_PACKET_SIZE = 6
    Public Const dataPacketArrayLastIndex As Integer = CHEM_ECO_PACKET_SIZE - 1 ' last index of a Chem_Eco packet

    ' Define number of sheets in  Excel databases (Human and/or Eco)
    Public Const SHEETS_NUM As Integer = 12 ' 11 for Receptor database; 12 for Chemical database

    ' Temporary storage of Chem_Eco_sheet_data packet names until they can be referenced on the appropriate system sheet below.
    Public Chem_Eco_sheet_dataPacketNames() As String = New String() _
{"Value", _
"Reference", _
"Equation", _
"Constant1", _
"Constant2", _
"Footnote"}

    ' Temporary storage of SOIL_sheet_data packet names until they can be referenced on the appropriate system sheet below.
    Public SOIL_sheet_dataPacketNames() As String = New String() _
{"Value", _
"Min", _
"Max", _
"Reference"}

    ' Temporary storage of RECPT_sheet_data packet names until they can be referenced on the appropriate system sheet below.
    Public RECPT_sheet_dataPacketNames() As String = New String() _
{"Value", _
"Reference"}

    ' Temporary storage of RECPT_sheet_data packet names until they can be referenced on the appropriate system sheet below.
    Public RECPT_MC_sheet_dataPacketNames() As String = New String() _
{"Value", _
"Mean", _
"StdDev", _
"Min", _
"Max", _
"Reference"}

    ''' <summary>
    ''' Entries after "Distribution" line up with RECPT_MC_PDS MEAN through MAX.
    ''' </summary>
    Public DCMC_ColumnNames() As String = New String() _
{"Distribution", _
"Mean", _
"Std Dev", _
"Min", _
"Max"}

    ''' <summary>
    ''' Holds the Windows system control colour, so it follows the user's theme rather than a fixed
    ''' blue.
    ''' </summary>
    Public ControlColorBlue As Color = SystemColors.Control
    Public myBlueBackColor As Color = Color.LightSkyBlue
    Public myDefaultBackColor As Color = Color.White

    Public Enum XLSfn
        ECO_RECEPTOR_DB = 0
        HUMAN_RECEPTORS_DB
        CHEMICAL_DB
        RISC_INTERNAL_DB
        SOIL_PROPERTIES
    End Enum

    Public RDBorRDBMC As Integer   'Used for chemical databases (one for single value per chemical parameter, other for Monte Carlo distribution per chemical parameter).

    Public STRUCT_EXCELDBorPRJ As Integer
    Public ExcelShortFilename As String = "RISC Chemical DB"

    ''' <summary>
    ''' These row and column positions are zero until assigned at run time. Reading them earlier
    ''' points at row or column zero.
    ''' </summary>
    Public Map_Step3a_data_first_column As Integer
    Public Map_Step3a_data_last_column As Integer
    Public Map_Step3a_data_first_row As Integer
    Public Map_Step3a_data_last_row As Integer

    Public Map_Step3a_variables_first_column As Integer
    Public Map_Step3a_variables_last_column As Integer

    Public Map_Step3a_step2_selection_names_row As Integer

    Public FT_Defns_first_row As Integer
    Public FT_Defns_last_row As Integer

    Public FT_Defns_last_col As Integer
    Public FT_Defns_descriptions_col As Integer
    Public FT_Defns_units_col As Integer
    Public FT_Defns_variable_name_col As Integer
    Public FT_Defns_min_col As Integer
    Public FT_Defns_max_col As Integer
    Public FT_Defns_tooltip_col As Integer
    Public FT_Defns_calculated_col As Integer
    Public FT_Defns_database_label_col As Integer
    Public FT_Defns_initial_default_col As Integer

    Public Plant_Uptake_first_row As Integer
    Public Plant_Uptake_last_row As Integer

    Public Plant_Uptake_last_col As Integer
    Public Plant_Uptake_descriptions_col As Integer
    Public Plant_Uptake_units_col As Integer
    Public Plant_Uptake_variable_name_col As Integer
    Public Plant_Uptake_min_col As Integer
    Public Plant_Uptake_max_col As Integer
    Public Plant_Uptake_tooltip_col As Integer
    Public Plant_Uptake_calculated_col As Integer
    Public Plant_Uptake_initial_default_col As Integer

    Public Chemical_Specific_first_row As Integer
    Public Chemical_Specific_last_row As Integer

    Public Chemical_Specific_last_col As Integer
    Public Chemical_Specific_keywords_col As Integer
    Public Chemical_Specific_descriptions_col As Integer
    Public Chemical_Specific_units_col As Integer
    Public Chemical_Specific_min_col As Integer
    Public Chemical_Specific_max_col As Integer
    Public Chemical_Specific_tooltip_col As Integer
    Public Chemical_Specific_Used_In_Model_col As Integer
    Public Chemical_Specific_Used_In_Route_col As Integer
    Public Chemical_Specific_Default_Database_col As Integer
    Public Chemical_Specific_Default_Chemical_Parameter_Name_col As Integer

    Public DEGRADE_LO_PACKET_NUMBER As Integer


    Public Chemical_Specific_Eco_first_row As Integer
    Public Chemical_Specific_Eco_last_row As Integer

    Public Chemical_Specific_Eco_last_col As Integer
    Public Chemical_Specific_Eco_descriptions_col As Integer
    Public Chemical_Specific_Eco_units_col As Integer
    Public Chemical_Specific_Eco_min_col As Integer
    Public Chemical_Specific_Eco_max_col As Integer
    Public Chemical_Specific_Eco_tooltip_col As Integer
    Public Chemical_Specific_Eco_Used_In_Food_Web_col As Integer
    Public Chemical_Specific_Eco_Used_In_Plant_Uptake_col As Integer
    Public Chemical_Specific_Eco_XLS_Sheet_Name_col As Integer
    Public Chemical_Specific_Eco_Default_Database_col As Integer

    Public Chemical_Specific_Eco_used As Boolean = False


    ' Define the file paths for the RISC databases.

    Public project_fullPath_RISC_Chem_Properties_Database As String
    Public project_fullPath_RISC_Internal_Database As String
    ''' <summary>
    ''' Unlike the other paths, this is an array and stays Nothing until it is sized, so indexing it
    ''' before then fails.
    ''' </summary>
    Public project_fullPath_Human_Receptor_database() As String
    Public project_fullPath_Eco_Receptor_database As String
    Public project_fullPath_Soil_properties_database As String

    Public project_fullPath_Eco_Results_format_template As String
    Public project_fullPath_Eco_Receptor_Calculations As String


    Public menuVersionText As String


    ''' <summary>
    ''' Pieces of an RTF header and trailer. Formatted text goes after the third element and before
    ''' the fourth, whose final brace closes the group opened in the first. \fs18 is in half points,
    ''' so text shows as 9 pt Arial.
    ''' </summary>
    Public RTFfixed() As String = New String() _
    {"{\rtf1\ansi\ansicpg1252\deff0\deflang1033\deflangfe1033", _
     "{\fonttbl{\f0\froman\fprq2\fcharset0 Arial;}}", _
     "{\*\generator Msftedit 5.41.15.1503;}\viewkind4\uc1\pard\f0\fs18", _
     "\par\par}"}

    'Added for verification of units supplied for RTF formatting
    Public RTFtext() As String = New String() _
    {"cm3/cm3", "cm\super 3\nosupersub /cm\super 3\nosupersub", _
     "(cm\super 3\nosupersub /cm\super 3\nosupersub)", _
     "cm3", "cm\super 3\nosupersub", " (cm\super 3\nosupersub)", _
     "g/cm3", "g/cm\super 3\nosupersub", " (g/cm\super 3\nosupersub)", _
     "m3/d", "m\super 3\nosupersub /d", " (m\super 3\nosupersub /d)", _
     "m2", "m\super 2\nosupersub", " (m\super 2\nosupersub)", _
     "g/cm2-s", "g/cm\super 2\nosupersub -s", " (g/cm\super 2\nosupersub -s)", _
     "cm2/s", "cm\super 2\nosupersub /s", " (cm\super 2\nosupersub /s)", _
     "cm3/s", "cm\super 3\nosupersub /s", " (cm\super 3\nosupersub /s)", _
     "cm2", "cm\super 2\nosupersub", " (cm\super 2\nosupersub)", _
     "mg/cm2", "mg/cm\super 2\nosupersub", " (mg/cm\super 2\nosupersub)", _
     "m3/h", "m\super 3\nosupersub /h", " (m\super 3\nosupersub /h)", _
     "m3/hr", "m\super 3\nosupersub /hr", " (m\super 3\nosupersub /hr)", _
     "m3", "m\super 3\nosupersub", " (m\super 3\nosupersub)"}

    ' Define the "order" of the various ecological uptake variables
    Public Toxicity_Uptakes() As String = New String() _
{"Small Mammallian", _
"Worm", _
"Benthic", _
"Fish", _
"Plant"}
    ' Indexes into Toxicity_Uptakes and PDNS.ECO_TOX, in the same order
    Public Const eSMU As Integer = 0
    Public Const eWORM As Integer = 1
    Public Const eBENTHIC As Integer = 2
    Public Const eFISH As Integer = 3
    Public Const ePTECO As Integer = 4

    Public ECO_REC_Param_keys() As String = New String() _
{"SCI_NAME", _
 "FOOD_WEB", _
 "RTYPE", _
 "TOX", _
 "ECOBW", _
 "FIR", _
 "DIR", _
 "SIR", _
 "FOR_RANGE", _
 "SEASONAL", _
 "PLANT_IF", _
 "BENTH_IF", _
 "WORM_IF", _
 "SMAM_IF", _
 "FISH_IF", _
 "BIRD_IF"}

    ' Various variables related to Step 5 display of Dose-Concentration results
    Public DCcase() As String = New String() {"Surface Soil", "Groundwater", "Surface Water", "Sediment", "Indoor Air", "Outdoor Air", "Particulates"}
    ''' <summary>
    ''' DCtitle and DCunits are paired with DCcase index for index, seven media each. For example,
    ''' index 4 is Indoor Air in mg/m3.
    ''' </summary>
    Public DCtitle() As String = New String() {"Surface Soil Concentrations", "Groundwater Concentrations", "Surface Water Concentrations", "Sediment Concentrations", "Indoor Air Concentrations", "Outdoor Air Concentrations", "Particulates"}
    Public DCunits() As String = New String() {"mg/kg", "mg/l", "mg/l", "mg/kg", "mg/m3", "mg/m3", "mg/kg"}

    ' ASCII values to set up offset to registration information on Eco Receptor Database worksheet
    Public RegOffsetASC() As Integer = New Integer() {65, 68, 71, 74, 77}
    ''' <summary>
    ''' Each letter is the character for the code at the same index in RegOffsetASC (65 is "A", 68
    ''' is "D"), stepping three columns at a time. Change both arrays together.
    ''' </summary>
    Public RegOffsetCHR() As String = New String() {"A", "D", "G", "J", "M"}

    ' Variable to put licensing info into automatically emailed bug reports for non-registered version of RISC
    Public LicOffset() As Integer = New Integer() {1, 2, 3, 2, 1}
    ' Used to exchange text from password-protected ERPL legal definitions into combo boxes
    Public datafileCheck As String

    ' Used to provide the proper Project Path when Step 1 of RISC has be run on a project more than once.
    Public ProjectPath As String
    Public ProjectPathDuplicate As String

    ''' <summary>
    ''' The single As clause types all three names as String.
    ''' </summary>
    Public licenseProviderEmail, sellingVendor, CCto As String

    Public AddUserDataToGlobalErrorRoutine As Boolean = False

    'Used for free-time trial
    Public freeHours As Integer = 24
    ''' <summary>
    ''' Both trial flags start False on each run.
    ''' </summary>
    Public freeTimeExceeded As Boolean = False
    Public freeFileTimesExceeded As Boolean = False
End Module
