Module ModuleConsts
    Public Enum CriteriaMenu
        SURFACEWATER
        SEDIMENT
        SOIL
    End Enum
    ''' <summary>
    ''' Members take implicit values counting up from 0 in the order written. Inserting or
    ''' reordering a member shifts the value of every member after it.
    ''' </summary>
    Public Enum CombinedEditTypeList
        STEP1
        STEP3C
        STEP4C
        EXCEL_CHEM
        EXCEL_ECO
        EXCEL_DET
        EXCEL_MC
        EXCEL_SOIL
    End Enum
    Public Enum MCpanelToUpdate
        DESCRIPTIONS
        DATA
    End Enum
    Public Const ROWHEIGHT As Integer = 24
    Public Const ROWHEIGHTBIG As Integer = 48
    Public Const ROWHEIGHT_TOPOFFSET As Integer = 10
    Public Const CHEMICAL_COL As Integer = 2
    Public Const CAS_COL As Integer = 3


    Public Const HEADER_LABEL_COL As Integer = 2
    Public Const CHEMICAL_HEADER_LABEL_COL As Integer = 2
    Public Const SOIL_HEADER_LABEL_COL As Integer = 2
    Public Const SOIL_ROW_NAMES_COL As Integer = 2
    Public Const SOIL_UNITS_COL As Integer = 3
    Public Const SOIL_INDEX_DEFAULT As Integer = 5
    Public Const SOIL_NUMBER_DATA_COLUMNS As Integer = 4

    Public Const ROW_DESCRIPTIONS_COL As Integer = 2

    Public Const ECO_HEADER_LABEL_COL As Integer = 2 ' column name for receptor name in excel file -, left edge of sheet
    Public Const ECO_RECEPTOR_COL As Integer = 2
    Public Const CHEM_ECO_NAMES_COL As Integer = 2 ' chemical names in toxicity tables in excel file - chempack tab of excel sheet

    Public Const CHEM_CAS_PACKET_INDEX As Integer = 0 ' index for CAS packets in chemical tab on excel file
    Public Const MAMMALIAN_CAS_PACKET_INDEX As Integer = 0 ' index for CAS packets in mammalian tab on excel file
    Public Const AVIAN_CAS_PACKET_INDEX As Integer = 0 ' index for CAS packets in avian tab on excel file
    Public Const UPTAKE_CAS_PACKET_INDEX As Integer = 0 ' index for CAS packets in uptake tab on excel file


    Public Const REC_DEFNS_TAGS_COL As Integer = 1
    Public Const REC_DEFNS_DESCRIPTIONS_COL As Integer = 2
    Public Const REC_DEFNS_UNITS_COL As Integer = 3
    Public Const REC_DEFNS_MIN_COL As Integer = 4
    Public Const REC_DEFNS_MAX_COL As Integer = 5
    Public Const REC_DEFNS_TOOL_TIP_COL As Integer = 6
    Public Const REC_DEFNS_ROUTE_NUMS_COL As Integer = 7
    Public Const REC_DEFNS_CALCULATED_COL As Integer = 8
    ''' <summary>
    ''' Both row limits are inclusive, so rows 5 to 65 give 61 definition rows.
    ''' </summary>
    Public Const REC_DEFNS_FIRST_DATA_ROW As Integer = 5
    Public Const REC_DEFNS_LAST_DATA_ROW As Integer = 65
    Public Const REC_DEFNS_LAST_DATA_COL As Integer = 9

    Public Const REC_DB_ROW_DESCRIPTIONS_COL As Integer = 2
    Public Const REC_DB_MC_ROW_DESCRIPTIONS_COL As Integer = 2
    Public Const REC_DB_NUMBER_DATA_COLUMNS As Integer = 2
    Public Const REC_DB_MC_NUMBER_DATA_COLUMNS As Integer = 6
    Public Const REC_DB_HEADER_LABEL_COL As Integer = 2
    Public Const REC_DB_ROWNAMES_COL As Integer = 2
    Public Const REC_DB_UNITS_COL As Integer = 3

    Public Const CS_DEGR_MAX_ROWS As Integer = 5

    ' Constantes from point of view of programming not excel position
    Public Const ZERO As Double = 0.0#
    ''' <summary>
    ''' NOT_ZERO and SMALLNUMBER hold the same value, as do BIG_NUMBER and LARGENUMBER.
    ''' </summary>
    Public Const NOT_ZERO As Double = 1.0E-32
    Public Const BIG_NUMBER As Double = 1.0E+32
    Public Const FILL_ONLY As Integer = 2
    Public Const SMALLNUMBER As Double = 1.0E-32
    Public Const LARGENUMBER As Double = 1.0E+32
    ''' <summary>
    ''' These strings must spell out the same numbers as SMALLNUMBER and LARGENUMBER. Changing one
    ''' without the other makes the text and numeric limits disagree.
    ''' </summary>
    Public Const SMALLNUMBER_STR As String = "1.0E-32"
    Public Const LARGENUMBER_STR As String = "1.0E+32"

    Public Const REC_DB_MC_HEADER_LABEL_COL As Integer = 2
    ''' <summary>
    ''' MAKE_AND_FILL and FILL_ONLY are told apart only by value, so the two must stay different.
    ''' </summary>
    Public Const MAKE_AND_FILL As Integer = 1
    ''' <summary>
    ''' The Windows Forms ToolTip delays are in milliseconds. That gives 100 ms before a tip shows,
    ''' 10 s before it hides, and 100 ms between tips.
    ''' </summary>
    Public Const TOOLTIP_INITIAL_DELAY As Integer = 100
    Public Const TOOLTIP_AUTOPOPDELAY As Integer = 10000
    Public Const TOOLTIP_RESHOWDELAY As Integer = 100
    Public Const EXCEL_COLUMN_WIDTH As Integer = 13
    Public Const PARAM_NAME_OFFSET As Integer = 22
    Public Const PARAM_NAME_WIDTH As Integer = 350
    Public Const TEXTBOX_WIDTH As Integer = 60
    Public Const BLUE As Integer = 37
    Public Const YELLOW As Integer = 36

    Public Const DESCRIPTIONS_COL As Integer = 1
    Public Const UNITS_COL As Integer = 2


    Public Const NUMBER_OF_STEP2_GROUPS As Integer = 7
    Public Const NUMBER_SOURCES_FROM_STEP2 As Integer = 7 ' should be = to NUMBER_OF_STEP2_GROUPS.

    ''' <summary>
    ''' Both row limits are inclusive, so rows 9 to 17 give 9 rows.
    ''' </summary>
    Public Const MAP_STEP3B_FIRST_ROW As Integer = 9
    Public Const MAP_STEP3B_LAST_ROW As Integer = 17
    Public Const MAP_STEP3B_LAST_COLUMN As Integer = 5
    Public Const DATA_GROUPS_COLUMN As Integer = 2
    Public Const MODEL_TYPE_COLUMN As Integer = 2
    Public Const SOURCE_TYPE_COLUMN As Integer = 3
    Public Const SOURCE_TITLE_COLUMN As Integer = 4
    Public Const TPH_FLAG_COLUMN As Integer = 5
    Public Const STEP3D_MAXTIME As Integer = 10000

    ' Constantes from point of view of programming not excel position
    Public Const SOIL_MODEL_AND_DC As Integer = 0
    Public Const GW_MODEL_AND_DC As Integer = 1
    Public Const SW_MODEL_AND_DC As Integer = 2
    Public Const SED_MODEL_AND_DC As Integer = 3
    Public Const INDOOR_AIR_MODEL_AND_DC As Integer = 4
    Public Const OUTDOOR_AIR_MODEL_AND_DC As Integer = 5
    ' no plan currently to deal with particulates as medium
    ' if done fix WS_CONSTANTS & DcDefn
    Public Const PARTICULATES_MODEL_AND_DC As Integer = 6
    ''' <summary>
    ''' This equals the highest *_MODEL_AND_DC index plus one. That is 7 slots, 0 to 6, with
    ''' particulates included.
    ''' </summary>
    Public Const MODEL_AND_DC_COUNT As Integer = 7

    ''' <summary>
    ''' Each *_DC value equals the *_MODEL_AND_DC value for the same medium. If one set is
    ''' renumbered, the other has to follow.
    ''' </summary>
    Public Const SOIL_DC As Integer = 0
    Public Const GW_DC As Integer = 1
    Public Const SW_DC As Integer = 2
    Public Const SED_DC As Integer = 3

    Public Const INDOOR_AIR_DC As Integer = 4
    Public Const OUTDOOR_AIR_DC As Integer = 5


    ''' <summary>
    ''' This matches OUTDOOR_AIR_DC, the highest *_DC index, so the range 0 to DC_SOURCE_BOUND spans
    ''' six media and leaves out particulates.
    ''' </summary>
    Public Const DC_SOURCE_BOUND As Integer = 5


    ''' <summary>
    ''' Route numbers start at 1 and run without gaps up to SED_DERMAL = 17. NUMBER_OF_ROUTES equals
    ''' that highest number.
    ''' </summary>
    Public Const SOIL_ING As Integer = 1
    Public Const SOIL_DERMAL As Integer = 2
    Public Const SOIL_VEG As Integer = 3
    Public Const GW_ING As Integer = 4
    Public Const GW_DERMAL As Integer = 5
    Public Const GW_INH As Integer = 6
    Public Const IRRIG_ING As Integer = 7
    Public Const IRRIG_DERMAL As Integer = 8
    Public Const IRRIG_INH As Integer = 9
    Public Const IRRIG_VEG As Integer = 10
    Public Const IAIR As Integer = 11
    Public Const OAIR As Integer = 12
    Public Const SW_ING As Integer = 13
    Public Const SW_DERMAL As Integer = 14
    Public Const PARTICULATES As Integer = 15
    Public Const SED_ING As Integer = 16
    Public Const SED_DERMAL As Integer = 17


    ' Consts from point of view of excel
    Public Const NUMBER_OF_ROUTES As Integer = 17
    Public Const ROUTES_FIRST_ROW As Integer = 6
    Public Const ROUTES_LAST_ROW As Integer = 26
    Public Const ROUTES_FIRST_COL As Integer = 3
    Public Const ROUTES_LAST_COL As Integer = 4
    Public Const GCcount As Integer = 2


    ' Consts from point of view of programming not excel position
    Public Const EDIT_EXCELDB As Integer = 0
    Public Const EDIT_PRJ As Integer = 1

    Public Const MAX_VALUE_ECO_COLUMNS As Integer = 6
    Public Const NUMBER_MT_AT_TOXICITY_ROWS As Integer = 3 ' mammal, terrestrial plant and aqauitic plant toxicity
    Public Const NUMBER_UPTAKES_TOXICITY_ROWS As Integer = 2 ' 0: small mammal 1: birds
    Public Const NUMBER_OTHERS_TOXICITY_ROWS As Integer = 2 ' 0: aqautic invertebeates  1: sediment invertebeates
    Public Const NUMBER_OF_TOXICITY_COLUMNS As Integer = 2 ' 0: NOAEL 1: LOAEL

    ''' <summary>
    ''' These codes start at 1 and follow a different order from the *_MODEL_AND_DC indices: indoor
    ''' air is 3 here but 4 there, and surface water is 5 here but 2 there. A value from one set
    ''' cannot be used as the other.
    ''' </summary>
    Public Const FORTRAN_SOIL As Integer = 1
    Public Const FORTRAN_GW As Integer = 2
    Public Const FORTRAN_IAIR As Integer = 3
    Public Const FORTRAN_OAIR As Integer = 4
    Public Const FORTRAN_SW As Integer = 5
    Public Const FORTRAN_SED As Integer = 6
    Public Const FORTRAN_777 As Integer = 7

    ' Consts from point of view of programming not excel possition


    Public Const UPTAKE_BOUND As Integer = 4
    Public Const SMALL_MAMMALIAN_UPTAKE As Integer = 0
    Public Const WORM_UPTAKE As Integer = 1
    Public Const BENTHIC_UPTAKE As Integer = 2
    Public Const FISH_UPTAKE As Integer = 3
    Public Const PLANT_UPTAKE_ECO As Integer = 4 'used in ws_data, doesn't interfere with rendering information, tho needed when creating database

    ' Columns in TOXICITYtABLES SMALL MAMMAL TOXICITY TABLE

    Public Const OTHER_TOXICITY_CAS As Integer = 0
    Public Const OTHER_TOXICITY_DESCRIPTION As Integer = 1
    Public Const OTHER_TOXICITY_UNITS As Integer = 2
    Public Const OTHER_TOXICITY_VALUE As Integer = 3
    Public Const OTHER_TOXICITY_REFERENCE As Integer = 4
    ''' <summary>
    ''' The uptake table layout has only three columns, 0 to 2, and no description or units column.
    ''' </summary>
    Public Const UPTAKE_CAS As Integer = 0
    Public Const UPTAKE_VALUE As Integer = 1
    Public Const UPTAKE_REFERENCE As Integer = 2
    ''' <summary>
    ''' These share the values of OTHER_TOXICITY_CAS, OTHER_TOXICITY_VALUE and
    ''' OTHER_TOXICITY_REFERENCE (0, 3, 4), so both sets address the same columns.
    ''' </summary>
    Public Const OTHER_CAS As Integer = 0
    Public Const OTHER_VALUE As Integer = 3
    Public Const OTHER_REFERENCE As Integer = 4

    'Eco CAS packet
    Public Const LB_COLUMNS_USED As Integer = 2 'Listbox has descriptions and values, so 2 columns.

    Public Const ECO_PW As String = "<SHEET_PASSWORD>" ' pw for eco sheet
    Public Const HUMAN_PW As String = ""
    Public Const MACROS_PW As String = ""
    Public Const CHEM_PW As String = "<SHEET_PASSWORD>"
    Public Const INTERNAL_PW As String = "<SHEET_PASSWORD>"
    Public Const SOIL_PW As String = ""


    ' ----Monte Carlo File changes----
    Public Const MONTE_CARLO_DATA_COL As Integer = 5

    ' Eco group edit form constants----------------------------------START-----
    Public Const ECO_SCIENTIFIC_NAME As Integer = 0
    Public Const ECO_RECEPTOR_GROUP As Integer = 2
    Public Const ECO_TOXICITY_TYPE As Integer = 3
    Public Const ECO_BODY_WEIGHT As Integer = 4
    Public Const ECO_INGESTION_RATE As Integer = 5
    Public Const ECO_WATER_RATE As Integer = 6
    Public Const ECO_SOIL_SEDIMENT_RATE As Integer = 7
    Public Const ECO_FORAGING_RANGE As Integer = 8
    Public Const ECO_SEASONAL_USE_FACTOR As Integer = 9
    Public Const ECO_PLANT_INTAKE_PCT As Integer = 10
    Public Const ECO_BENTHIC_INTAKE_PCT As Integer = 11
    Public Const ECO_WORMS_INTAKE_PCT As Integer = 12
    Public Const ECO_SMALL_MAMMAL_INTAKE_PCT As Integer = 13
    Public Const ECO_FISH_INTAKE_PCT As Integer = 14
    Public Const ECO_BIRD_INTAKE_PCT As Integer = 15
    ' Eco group edit form constants----------------------------------END-----

    Public Const ECO_ROUND_PRECISION As Integer = 5

    Public Const FOR_TEMP_BACK_LENGTH As Integer = 17 'for temp back loader

    ' Excel sheets setup constants
    Public Const SUMMARY_TITLE_ROW As Integer = 2
    Public Const SUMMARY_HEADER_ROW As Integer = 4
    Public Const SUMMARY_PARAMETER_FIRST_ROW As Integer = 5
    Public Const SUMMARY_PARAMETER_FIRST_COL As Integer = 3

    Public Const STOIC As Integer = 4

End Module
