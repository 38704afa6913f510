' Holds the application's global state as shared fields on the main form: version strings, folder
' and executable paths, database names, change flags, licence values and the current project data.
' Main starts the program by running the default MainSteps form instance, and the constructor
' builds its controls. Most fields are Shared, so every piece of code reads and writes one copy of
' each. Values without an initializer start at Nothing, False or 0 until other code assigns them.
' The designer region declares the step buttons, labels, picture boxes and panels, and disposes
' the form's components.
Imports RISC5.MainSteps
Imports System.Runtime.InteropServices
Imports System.Configuration.Install
Imports System.Windows.Forms.Form

Partial Public Class MainSteps
    Inherits MainStepsForm

    'mainstep6_paint
    Public Shared EXCELcultureOverrideOn As String
    Public Shared DLLorEXEfirst As String
    Public Shared GWFTdebugMessagesOn As Boolean
    Public Shared GWFTfortranCode As String
    Public Shared FormLeft As Integer
    Public Shared FormTop As Integer
    Public Shared FormHeight As Integer
    Public Shared FormWidth As Integer
    ''' <summary>
    ''' These change flags are plain shared Booleans that start False. Each stays set until some
    ''' code clears it.
    ''' </summary>
    Public Shared exposureMediaChanged As Boolean
    Public Shared modelsChosenChanged As Boolean
    Public Shared sourceChosenChanged As Boolean
    Public Shared sourceDepletionOptionChanged As Boolean
    Public Shared soilLocationChanged As Boolean
    'mainstep6_paint end


    Public Shared my_tbProjectDesc As TextBox
    Public Shared my_tbCurrentShortFileName As TextBox
    Public Shared my_lbSaveDate As Label
    Public Shared exitAndReloadFlag As Boolean
    Public Shared DBname As String
    Public Shared DBChemName As String
    Public Shared DBfileName As String
    Public Shared DBChemFileName As String
    ''' <summary>
    ''' Unlike its neighbours, this is a private instance field, so shared members cannot reach it.
    ''' </summary>
    Dim FTDBname As String
    Public Shared InputsPath As String
    Public Shared InputsPathFromPRJfile As String
    Public Shared W_Risc5OrProgramFiles As String
    Public Shared ExePath As String
    Public Shared DevelopmentOrInstalled As String
    Public Shared Version As String = "1.05"
    Public Shared InternalVersion As String = ".003"
    ''' <summary>
    ''' This is evaluated once, when the type is initialized, so "1.05" &amp; ".003" gives
    ''' "1.05.003". Changing Version or InternalVersion later does not update it.
    ''' </summary>
    Public Shared VersionNumberLong As String = Version & InternalVersion

    'This defines the release number

    'This is displayed on the bottom title of each screen
    Public Shared VersionPanel As String = ""

    Public Shared fullExeName As String

    ''' <summary>
    ''' With no As clause, this field is declared as Object and holds the string "V2.00".
    ''' </summary>
    Public Shared SoilPropertiesDatabase_Version = "V2.00"

    Public Shared EXCELcompareOn As Boolean = False

    Public Shared UIrisc5Path As String
    Public Shared TopLevelPath As String
    Public Shared TopLevelPathGwftQWexe As String
    Public Shared TopLevelPathGwftDll As String
    Public Shared GWFTdllCopiedPathFwd As String
    Public Shared GWFTdllCopiedPathBkw As String
    Public Shared TopLevelPathRiskcalcV5Exe As String
    Public Shared fortranOutDir As String
    Public Shared fortranOutFwdStep3Dir As String
    Public Shared fortranOutFwdStep5Dir As String
    Public Shared fortranOutBkwStep5Dir As String
    ''' <summary>
    ''' All user folders sit under this fixed root, whatever the exe location: C:\RISC5userDir on
    ''' Windows, and the same folder in the user's home elsewhere, where "C:" names no drive.
    ''' </summary>
    Public Shared RISC5userDirPath As String = If(IO.Path.DirectorySeparatorChar = "\"c, "C:\", Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\") & "RISC5userDir"

    ''' <summary>
    ''' Both return codes start at -1 until a call stores a result. Note that one is a 16-bit Int16
    ''' and the other a 32-bit Integer.
    ''' </summary>
    Public Shared DLLfunctionReturnCode As Int16 = -1
    Public Shared DLLargReturnCode As Integer = -1
    Public Shared dateTimeExe As Date
    Public Shared resultsDir As String
    Private BitMapsPath As String
    ''' <summary>
    ''' PD and PDNS stay Nothing until a project is loaded or created, so any reader must check for
    ''' Nothing first.
    ''' </summary>
    Public Shared PD As ProjectData = Nothing
    Public Shared PDNS As ProjectData_NonSer = Nothing
    Private WorksheetOrg_State As Boolean = False
    Private sEXL As structEXL = Nothing
    Public Shared MainActivated As Boolean = False
    ''' <summary>
    ''' Timer handlers can test this shared switch, which starts True, to decide whether to act.
    ''' </summary>
    Public Shared ProcessTimerEvents As Boolean = True

    ''' <summary>
    ''' The licence state starts as "Evaluation". remainingDays and freeHoursRemaining start at 0
    ''' until assigned.
    ''' </summary>
    Public Shared licenseStatus As String = "Evaluation"
    Public Shared remainingDays As Integer
    Public Shared showDetOrMCSelection As Boolean = False
    Public Shared NR As numberFormatter
    Public Shared freeHoursRemaining As Integer

#Region "Main + constructor"

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for its COM-based features, such as dialogs
    ''' and the clipboard.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        ' This runs the message loop on the default instance of MainSteps and returns only when
        ' that form closes.
        Application.Run(My.Forms.MainSteps)
    End Sub

    ''' <summary>
    ''' The base form must be constructed before InitializeComponent creates the child controls on
    ''' it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()


    End Sub


    ''' <summary>
    ''' Being Shared and created during type initialization, this one timer is shared by every
    ''' MainSteps instance.
    ''' </summary>
    Private Shared myFlush_ExcelDotExe_Timer As New Timer

    ''' <summary>
    ''' One shared Process object serves every caller, so a new use replaces the state of the last
    ''' one.
    ''' </summary>
    Public Shared myProcess As New Process

#End Region

#Region "Windows Form Designer generated code "
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose, not during finalization.
        ' The base class is called in both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' WithEvents lets handler methods attach to these controls through Handles clauses. Each
    ''' control stays Nothing until it is created and assigned.
    ''' </summary>
    Friend WithEvents Step1 As System.Windows.Forms.Button
    Friend WithEvents Step2 As System.Windows.Forms.Button
    Friend WithEvents Step3 As System.Windows.Forms.Button
    Friend WithEvents Step4 As System.Windows.Forms.Button
    Friend WithEvents Step5 As System.Windows.Forms.Button
    Friend WithEvents Step6 As System.Windows.Forms.Button
    Friend WithEvents Step5Risk As System.Windows.Forms.RadioButton
    Friend WithEvents Step5CleanUpLevels As System.Windows.Forms.RadioButton
    Friend WithEvents FTDefns As System.Windows.Forms.MenuItem
    Friend WithEvents bTier1Levels As System.Windows.Forms.Button
    Friend WithEvents PanelMainInner As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pbStep1 As System.Windows.Forms.PictureBox
    Friend WithEvents pbStep5 As System.Windows.Forms.PictureBox
    Friend WithEvents pbStep2 As System.Windows.Forms.PictureBox
    Friend WithEvents pbStep6 As System.Windows.Forms.PictureBox
    Friend WithEvents pbStep3 As System.Windows.Forms.PictureBox
    Friend WithEvents pbStep4 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelStep2 As System.Windows.Forms.Label
    Friend WithEvents LabelStep1Text As System.Windows.Forms.Label
    Friend WithEvents LabelStep3Text As System.Windows.Forms.Label
    Friend WithEvents LabelStep2Text As System.Windows.Forms.Label
    Friend WithEvents LabelStep4Text As System.Windows.Forms.Label
    Friend WithEvents LabelStep6Text As System.Windows.Forms.Label
    Friend WithEvents LabelStep5Text As System.Windows.Forms.Label
    Friend WithEvents LabelStep1 As System.Windows.Forms.Label
    Friend WithEvents LabelStep3 As System.Windows.Forms.Label
    Friend WithEvents LabelStep4 As System.Windows.Forms.Label
    Friend WithEvents LabelStep5 As System.Windows.Forms.Label
    Friend WithEvents LabelStep6 As System.Windows.Forms.Label
    Friend WithEvents RadioPanelStep5 As System.Windows.Forms.Panel
    Friend WithEvents bAddNewElements As System.Windows.Forms.Button
    Friend WithEvents ImageListBitMaps As System.Windows.Forms.ImageList
    Friend WithEvents ImageListOnSite As System.Windows.Forms.ImageList
    Friend WithEvents ImageListOffSite As System.Windows.Forms.ImageList
    Friend WithEvents btImageTest As System.Windows.Forms.Button
    Friend WithEvents PanelMainOuter As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents panelSupplemental As System.Windows.Forms.Panel

#End Region
End Class
