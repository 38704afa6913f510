Option Strict Off
Option Explicit On

Imports Microsoft.win32.Registry

Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileSystem
Imports Microsoft.Office.Interop.Excel
Imports System.IO
Imports System.Math
Imports System

Imports System.Runtime.InteropServices

Partial Public Class MainSteps
    Inherits MainStepsForm


#Region "INITIALIZE"

#Region "SET INITIAL STATES"

    ''' <summary>
    ''' Returns True only after the loop exits normally, either because the sheet's version already
    ''' matches or because the default file has been copied over the user's copy. It returns False
    ''' if Excel cannot be bound, the workbook cannot be opened, or an exception is caught and
    ''' reported.
    ''' </summary>
    Private Function checkExcelVersionDates(ByRef FileName As String, _
                                           ByRef fullPathFileName_UIrisc5Path As String, _
                                           ByRef fullPathFileName_RISC5userDirPath As String, _
                                           ByRef SheetName As String, _
                                           ByRef passWord As String, _
                                           ByRef fullPath As String, _
                                           ByRef namePrefix As String, ByRef mainStepsVersion As String) As Boolean
        '----------------------------------------------------------------------------
        '   NAME:           checkExcelVersionDates
        '   FUNCTION:       compare the version on an Excel input sheet with the program version,
        '                   back up and replace the file when they differ
        '   SUBS:           mkBkup
        '       CALLS TO:   bindEXL, openWithPassword, GFcloseMyWorkbook
        '----------------------------------------------------------------------------
        Dim finished As Boolean
        Dim ProgramLocation As Integer
        Try
            '(5) open sheet 'ids' and read 'version' on sheet
            '(6) compare sheet 'ids' version to 'version' string (pop-up message if different)

            finished = False
            Dim fileNameFULLlocalINPUTS As String
            Dim fileNameFULLbkupINPUTS As String
            Dim xlWS As structEXL

            ' set it up to possibly update file(s)
            '(5) open sheet 'ids' and read 'version' on sheet
            Dim BKgo As Integer
            Dim tstr As String

            ' This loop has no exit condition of its own. It ends only through Exit Do or Exit
            ' Try, so every new path out must use one of those.
            Do ' need to do this so it can start back here to check another time
                xlWS.activeSheet = 1
                If Not ModuleXPorVista.bindEXL(xlWS) Then Exit Try ' exit on failure
                xlWS.EXLwkbs = xlWS.EXLapp.Workbooks

                ' ProgramLocation is never assigned in this function, so this label always carries
                ' 0. Str puts a leading space before numbers that are not negative.
                If Not openWithPassword("ProgramLoc = " & Str(ProgramLocation), xlWS, fullPath, passWord) Then Exit Try

                xlWS.EXLsheet = xlWS.EXLwkb.Worksheets(SheetName)
                xlWS.EXLapp.Sheets(SheetName).select()

                ' The version is read from cell E1 (row 1, column 5) of SheetName. Trim guards
                ' against a Nothing or padded cell value before the compare.
                tstr = Trim(xlWS.EXLsheet.Cells(1, 5).value)
                ' The workbook is closed before the version compare, so it is no longer open when
                ' the backup and replacement copies run below.
                GFcloseMyWorkbook(xlWS, False)

                ' The compare ignores case and surrounding spaces.
                If Trim(tstr.ToUpper) = Trim(mainStepsVersion.ToUpper) Then
                    ' versions match
                    Exit Do    ' exits do loop
                Else
                    fileNameFULLlocalINPUTS = fullPathFileName_RISC5userDirPath
                    ' The backup name is namePrefix plus today's date in the current culture's
                    ' short format. Two updates on the same day give the same name, and the later
                    ' copy replaces the earlier backup. The folder must match the BKUP folder that
                    ' mkBkup creates.
                    fileNameFULLbkupINPUTS = namePrefix & "_" & Date.Today & ".XLS"
                    ' These replacements apply only to the file name part, so the folder and its
                    ' drive colon are added after them.
                    fileNameFULLbkupINPUTS = Replace(fileNameFULLbkupINPUTS, ":", "_")
                    fileNameFULLbkupINPUTS = Replace(fileNameFULLbkupINPUTS, "/", "_")
                    fileNameFULLbkupINPUTS = Replace(fileNameFULLbkupINPUTS, " ", "_")
                    fileNameFULLbkupINPUTS = InputsPath & "\BKUP\" & fileNameFULLbkupINPUTS

                    Dim mymessage As String
                    mymessage = "The default '" & FileName & "' file includes important updates." & vbLf & _
                                "This file will replace your current soil properties database." & vbLf & vbLf & _
                                "If you have made changes to the Soil Properties Database you" & vbLf & _
                                "will need to make the same changes again in the database editor." & vbLf & _
                                "Your previous file will be automatically backed up to '" & fileNameFULLbkupINPUTS & "'"
                    BKgo = MsgBox(mymessage, vbOKOnly, "Important message")

                    ' The box is shown with vbOKOnly, so OK is the only button it offers.
                    If BKgo = vbOK Then
                        ' backup the INPUT file if it exists
                        If Not mkBkup(FileName, namePrefix, fileNameFULLlocalINPUTS, fileNameFULLbkupINPUTS) Then Exit Try
                        FileCopy(fullPathFileName_UIrisc5Path, fullPathFileName_RISC5userDirPath)
                        ' copy the default database file into the users "risc5/inputfiles" directory

                        Exit Do    ' exits do loop
                    Else
                        ' do not backup default files
                        If Not ModuleXPorVista.bindEXL(xlWS) Then Exit Try ' exit on failure
                        xlWS.EXLwkbs = xlWS.EXLapp.Workbooks

                        If Not openWithPassword("ProgramLoc = " & Str(ProgramLocation), xlWS, fullPath, passWord) Then Exit Try

                        xlWS.EXLsheet = xlWS.EXLwkb.Worksheets(SheetName)
                        xlWS.EXLapp.Sheets(SheetName).select()

                        ' Stamping the current version into E1 makes the next pass of the loop
                        ' read a matching value and leave through Exit Do.
                        xlWS.EXLsheet.Cells(1, 5).value = mainStepsVersion
                        xlWS.EXLsheet.Cells(1, 6).value = "No"        ' (used to handle backup dir)

                        ' Alerts are turned off so Save does not stop on an Excel prompt.
                        xlWS.EXLapp.DisplayAlerts = False
                        xlWS.EXLapp.ActiveWorkbook.Save()

                        GFcloseMyWorkbook(xlWS, False)

                    End If
                End If
            Loop While 1 = 1 ' end of do for single error return


            checkExcelVersionDates = True
            finished = True

        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "checkExcelVersionDates", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Returns True only after the copy succeeds and the message has been shown. Any copy error is
    ''' reported through GlobalCatchMessage, and the function then returns False.
    ''' </summary>
    Private Function mkBkup(ByRef fileName As String, ByRef namePrefix As String, ByRef fileIn As String, ByRef fileOut As String) As Boolean
        '----------------------------------------------------------------------------
        '   NAME:           mkBkup
        '   FUNCTION:       backup files and create directories if necessary
        '       CALLED BY:  checkExcelVersionDates
        '----------------------------------------------------------------------------
        Dim currentDefaultPathFileNameForReading As String
        Dim finished As Boolean
        Try
            finished = False
            ' backup the old XLS file into the BKUP directory

            Dim gba As String
            Dim BKsb02 As String

            ' This is the same BKUP folder that the caller uses in the backup file name, so the
            ' copy target's directory exists once MkDir has run.
            gba = InputsPath & "\BKUP"

            Dim BKchoice As Integer

            currentDefaultPathFileNameForReading = UIrisc5Path & "\" & fileName
            Try
                ' MkDir throws when the folder already exists. The error is ignored here so that
                ' an existing BKUP folder is reused. If the folder cannot be made at all, FileCopy
                ' fails next and is caught by the outer Catch.
                MkDir(gba)
            Catch ex As Exception
            End Try
            ' backup the INPUT file if it exists


            FileCopy(fileIn, fileOut)

            BKsb02 = "Original file  '" & fileName & "'  backed up into directory   '" & fileOut & "'"
            BKchoice = MsgBox(BKsb02, vbOKOnly, "Risc5")

            mkBkup = True
            finished = True


        Catch ex As Exception
            GlobalCatchMessage("", "MainSteps", "mkBkup", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Returns True only when every step runs. If loadSheetsIntoXLSarrays fails, Exit Try skips
    ''' everything after it, including the run-file clean-up and the cursor reset, and the result is
    ''' False. InputsPath, UIrisc5Path and the three fortran directories must be set before this is
    ''' called.
    ''' </summary>
    Public Function SetInitialStates(ByVal readEXCELfiles As Boolean, _
                                     ByRef progressText As String) As Boolean
        '----------------------------------------------------------------------------
        '   NAME:           SetInitialStates
        '   FUNCTION:       Set all of the program to initial starting values.  
        '                   Set all "needToReads", pointers,  
        '                   defaults, file names, pathnames, etc.
        '   CALLS TO:       resetDCconcentrations, loadSheetsIntoXLSarrays, flushCustomElements,
        '                   getGroupSourceSizesFrom_Map_For_Step3aNew, GetRoutesDefnsNew,
        '                   setMainstepsPanelImageColors
        '----------------------------------------------------------------------------
        Dim i As Integer
        Dim finished As Boolean
        Dim ProgramLocation As Integer

        Try
            finished = False
            ' ProgramLocation is bumped as the method goes, so the error message at the end names
            ' the last step reached.
            ProgramLocation = 0

            ' start with hourglass cursor
            Cursor.Current = Cursors.WaitCursor

            'PURPOSE: SET ALL INITIAL CONDITIONS (SET EVERYTHING FALSE UNLESS SPECIFICALLY SET TRUE)
            ' PD is FIRST global program data set.  
            ' All chemical data is kept in PD
            ' First set basic stuff ... files added later

            PD = New ProjectData
            PD = New ProjectData


            'TIME
            PD.SaveDate = DateString + "  " + TimeString ' set default to current program time


            'ERROR
            ProgramLocation = 1

            ProgramLocation = 2
            ' This gives 18 elements, 0 to 17. The loop near the end clears indices 1 to 17.
            PD.Routes = New Boolean(17) {} ' set current size, but don't initialize
            ' FILE     ' FILE     ' FILE     ' FILE     ' FILE     ' FILE

            PDNS.NeedToSaveProjectFile = False ' This is changed to true whenever we add a risc.prj to be saved !

            ' Two slots, 0 and 1, both given the same workbook path below.
            ModuleGlobalVariables.project_fullPath_Human_Receptor_database = New String(1) {}
            ModuleGlobalVariables.project_fullPath_RISC_Chem_Properties_Database = InputsPath & "\" & ModuleGlobalVariables.ExcelShortFilename ' RISC Chemical-Specific Database.XLS"

            ' Unlike the other databases, the internal database is read from the program folder,
            ' not from InputsPath.
            ModuleGlobalVariables.project_fullPath_RISC_Internal_Database = UIrisc5Path & "\InputFiles\RISC Internal Database.XLS"
            ModuleGlobalVariables.project_fullPath_Human_Receptor_database(0) = InputsPath & "\Human receptor database.XLS"
            ModuleGlobalVariables.project_fullPath_Human_Receptor_database(1) = InputsPath & "\Human receptor database.XLS"

            ModuleGlobalVariables.project_fullPath_Eco_Receptor_database = InputsPath & "\ECO Receptor Calculations.XLS"

            ModuleGlobalVariables.project_fullPath_Soil_properties_database = InputsPath & "\Soil properties database.XLS"

            ModuleGlobalVariables.project_fullPath_Eco_Results_format_template = InputsPath & "\Eco Results format template.XLS"
            ' This is the same file as project_fullPath_Eco_Receptor_database above.
            ModuleGlobalVariables.project_fullPath_Eco_Receptor_Calculations = InputsPath & "\ECO Receptor Calculations.XLS"

            PDNS.DefaultExt = ".PRJ"

            ' FLAGS       ' FLAGS       ' FLAGS       ' FLAGS       ' FLAGS       ' FLAGS       ' FLAGS    
            PD.Step_1_complete = False
            PD.Step_2_complete = False
            PD.Step_3_complete = False ' initialized to no modelling done so we can put in concentrations, but then required to do Step 3-model
            PD.Step_3Model_complete = False
            PD.Step_3DC_complete = False
            PD.Step_4Human_complete = False
            PD.Step_5_complete = False

            PD.ShowBackCalculationDataRequest = True ' show the button (flag used to capture when it is no longer needed (when 3a is complete

            PD.Step_3a_complete = False ' if NO CHEMICALS risk is selected ... then, Step_4_....complete = PD.Step_3a_complete
            PD.Step_3a_complete_Override = False
            PD.Step_3b_complete = False
            PD.Step_3c_complete = False
            PD.Step_3d_complete = False
            PD.Step_4a_complete = False
            PD.Step_4b_complete = False
            PD.Step_4c_complete = False
            PD.Step_4d_complete = False
            PD.ResetDCandECOconcentrationsFlag = True

            PD.Step3HumanDCdeterministicChosen = True
            PD.Eco_toxicityParametersSpecified = False

            PD.EcoScreenChecklistDone = False
            PD.rbQ1yes = False
            PD.rbQ2yes = False
            PD.rbQ3yes = False
            PD.rbQ4yes = False
            PD.rbQ5yes = False
            PD.rbDiffusionOnly = True
            PD.rbQsoil_to_Qb = True
            PD.rbEnterQsoil = False
            PD.rbCalculateQsoil = False

            ' text EDIT BOX defaults
            PD.ntbLbValueStr = "10"
            PD.ntbWbValueStr = "10"
            PD.ntbHbValueStr = "2"
            PD.ntbERValueStr = "0.5"
            PD.ntbLcrackValueStr = "15"
            PD.ntbZcrackValueStr = "15"
            PD.ntbEtaValueStr = "0.002"
            PD.ntbThetaTValueStr = "0.25"
            PD.ntbThetaWValueStr = "0"
            PD.ntbQsoilValueStr = "5"
            PD.ntbDeltaPValueStr = "40"
            PD.ntbKvValueStr = "1E-8"
            PD.ntbRcrackValueStr = "0.1"   ' changed default to 0.1

            PD.ntbQsoil_to_QbValueStr = "0.005"

            ' labels for edit boxes
            PD.lbQsoilParam = New String(13) {}
            PD.lbQsoilUnits = New String(13) {}


            ' The radio button on the form and PD.Step5Risk are set together so the control and
            ' the project data start out in agreement.
            Step5Risk.Checked = True
            PD.Step5Risk = True

            ' Monte Carlo data defaults
            PD.tbMCruns = "20"
            PD.rbMCselectKeyChecked = True
            PD.tbMCkey = "101"

            'flags for every chemical-specific value type: These are set to nothing in the resetDCconcentrations subroutine and not otherwise used in mainSteps
            resetDCconcentrations()


            PD.Step_4aEco_Complete = False
            PD.Step_4bHumanDet_Complete = False
            PD.Step_4bHumanMC_Complete = False
            PD.Step_4bEco_Complete = False
            PD.Step_4cEco_Complete = False
            PD.Step_4_EcoPre_EcologicalScreeningChecklist_Complete = False
            PD.Step_4_EcoPre_ViewFirstCriteria_Complete = False
            PD.Step_4_EcoPre_ViewSecondCriteria_Complete = False

            PD.Step_5CalcType_Complete = 0
            PD.BackCalcComplete = False


            PD.rbForward = True

            ProgramLocation = 3

            ' theFiles(ft).xxx
            '    EF_FILE     0
            '    OUT_FILE    1
            '    LOG_FILE    2
            '    AIR_FILE    3

            PD.theFiles = New byteFileData(3) {}

            PD.theFiles(0).numFiles = 0
            PD.theFiles(1).numFiles = 0
            PD.theFiles(2).numFiles = 0
            PD.theFiles(3).numFiles = 0

            ' FILE      ' FILE      ' FILE      ' FILE      ' FILE      ' FILE      ' FILE      ' FILE      ' FILE      ' FILE

            ' tell program new (already in workspace) or load which sets up whether or not we'll need to read databases
            PDNS.CHEM.needInitialData = True
            PDNS.CHEM.Chem_needToSetInUseFlags = True
            PDNS.CS.needToRead_ChemicalSpecific = True
            PDNS.ECO_CS.needToRead_ChemicalSpecific = True

            PD.needToRead_EXCELDataFlag = True
            PD.needToRead_Receptor_Defns = True
            ' Index 0 carries the receptor database read flag and index 1 the MC read flag.
            PD.RDBMC = New ReceptorDBAndMCdata(1) {}
            PD.RDBMC(0).needToRead_Receptor_DB = True
            PD.RDBMC(1).needToRead_Receptor_DB_MC = True

            PDNS.RecDBMCtbEXCEL = New LBrecDBMCData(1) {} ' raw data from receptor database EXCEL STRUCTURES
            PDNS.numRecDBMCDataMismatches = New Integer(1) {} ' array of errors for each receptor 
            PDNS.RecDBMCtbVerification = New LBrecDBMCdataVerification(1) {} ' errors in data for each receptor

            PDNS.ECO_REC.needToRead_Eco_Receptor_DB = True
            PD.SOILDB.needToRead_FandT_DB_soil = True

            PDNS.ECO_MT.needToRead_Mammalian_Toxicity = True
            PDNS.ECO_AT.needToRead_Avian_Toxicity = True
            ' Five entries, 0 to 4, all marked for reading.
            PDNS.ECO_TOX = New ECOdata(4) {}

            PDNS.ECO_TOX(0).needToRead_Uptake = True
            PDNS.ECO_TOX(1).needToRead_Uptake = True
            PDNS.ECO_TOX(2).needToRead_Uptake = True
            PDNS.ECO_TOX(3).needToRead_Uptake = True
            PDNS.ECO_TOX(4).needToRead_Uptake = True


            ProgramLocation = 4
            ' Both branches set the same receptor-count and default-data flags. Only the true
            ' branch reloads the workbook data, and only the false branch calls
            ' flushCustomElements.
            If readEXCELfiles Then
                ProgramLocation = 5
                If Not loadSheetsIntoXLSarrays(progressText) Then
                    Exit Try
                End If
                PD.rbReceptorCountOne = True
                PD.rbReceptorCountTwo = False
                PD.NeedToReadStep4bDetFromDefaultData = True
                PD.NeedToReadStep4bMCfromDefaultData = True
                ' new
                PD.needToReadDCMCfromDefaultData = New Boolean(1) {}
                PD.needToReadDCMCfromDefaultData(0) = True
                PD.needToReadDCMCfromDefaultData(1) = True

            Else
                ProgramLocation = 6

                PD.rbReceptorCountOne = True
                PD.rbReceptorCountTwo = False
                PD.NeedToReadStep4bDetFromDefaultData = True
                PD.NeedToReadStep4bMCfromDefaultData = True
                ' new
                PD.needToReadDCMCfromDefaultData = New Boolean(1) {}
                PD.needToReadDCMCfromDefaultData(0) = True
                PD.needToReadDCMCfromDefaultData(1) = True

                flushCustomElements()

            End If


            ProgramLocation = 7
            ' set onsite chemical count to none
            PDNS.CHEM.Chem_totalCount = 0 ' zero means we are starting with blank workspace

            ' set selected count to none
            PDNS.CHEM.Chem_selectedActiveCount = 0

            ' Nulling CHEMICAL DATA

            ' dimed in xldat.bas; nulled here
            PDNS.CHEM.Chem_DegradationRateLowDefault = Nothing
            PDNS.CHEM.Chem_DegradationRateLowDefaultSelected = Nothing
            PDNS.CHEM.Chem_parameterDegrRateHigh = Nothing
            PDNS.CHEM.Chem_parameterMCL = Nothing


            PDNS.DB.Chem_Sheet_DegradationRateLowDefault = Nothing
            PDNS.DB.Chem_Sheet_DegradationRateLowDefaultSelected = Nothing
            PDNS.DB.Chem_Sheet_parameterDegrRateHigh = Nothing
            PDNS.DB.Chem_Sheet_parameterMCL = Nothing

            ' SOURCE                ' SOURCE                ' SOURCE                ' SOURCE                ' SOURCE                ' SOURCE          

            ' SOURCE data - soil only for now
            PD.ModelNames = New String(10) {}
            PD.SourceChosen = "Soil"
            PD.SourceChosenNo = 1
            PD.nDirectMedia = 0
            PD.OnSiteExposureLocation = "Onsite"
            PD.DirectSourceChosen = "None"
            PD.SourceDepletionOption = "Depleting"
            PD.SoilLocation = "Surface"
            PD.ExposureMediaSoil = False
            PD.ExposureMediaGW = False
            PD.ExposureMediaSW = False
            PD.ExposureMediaSed = False
            PD.ExposureMediaIAir = False
            PD.ExposureMediaOAir = False

            ' reset flag that modeling has been done before saving .prj file
            PD.Modeled = False
            PD.Step2Choice = "Human"
            PD.aquaticFoodWeb = True
            PD.terrestrialFoodWeb = False
            PD.DCsourcesInUse = New Integer(1) {}
            PD.DCsourcesInUseTitle = New String(1) {}
            PD.SWDirectSourceEco = False
            PD.SedDirectSourceEco = False
            PD.SoilDirectSourceEco = False
            PD.swModeledEco = False
            PD.sedModeledEco = False
            PD.soilModeledEco = False
            PD.OnLeaching = False
            PD.OffLeaching = False
            PD.OnVolOAir = False
            PD.OffVolOAir = False
            PD.OnVolIAir = False
            PD.OffVolIAir = False
            PD.OnGWbeneath = False
            PD.OnGWImpacts = False
            PD.OffGWtoSW = False
            PD.GWIngestion = False
            PD.UsingSomeModelConcentrations = False
            ModuleGlobalVariables.RDBorRDBMC = 0
            PD.CriteriaKeySWisNothing = True
            PD.CriteriaKeySEDisNothing = True
            PD.CriteriaKeySOILisNothing = True
            PD.CriteriaIncludeRisk = True
            PD.CriteriaIncludeFootnotes = True
            PD.EcoTerrestrialWebDone = False
            PD.EcoParametersDone = False
            PD.rbSWQ = False
            PD.Foc = 0.005
            PD.SiteSize = 1
            For i = 1 To 17
                PD.Routes(i) = False
            Next
            PD.PU.UseDefaultPlantValuesFlag = True

            '-----------------------------------------------
            '-----------------------------------------------

            ProgramLocation = 8

            ProgramLocation = 9

            ' RECEPTOR               RECEPTOR               RECEPTOR               RECEPTOR               RECEPTOR              

            ProgramLocation = 10

            ' ECO target
            PDNS.ECO_REC.ECO_Scenario = "Terrestrial" ' ECO_SWISED, ECO_TERRESTRIAL

            PD.needToCreateLBmammalianToxicityPanels = True
            PD.needToCreateLBavianToxicityPanels = True
            PD.needToCreateLBUptakesToxicityPanels = True
            PD.needToCreateLBotherToxicityPanels = True
            PD.rbUseURF = True
            PD.rbUseRfC = True

            PD.Step3aGroupingsCollected = False
            PD.GroupsStep3aTotalNumber = 0
            PD.ValidVariableNamesCount = 0

            PD.NumberStep2Models = 0 ' used as counter in routines

            'new "no file read" stuff
            PD.SourceIndexCurrentlySelected = 0
            PD.Step4bHumanDeterministicRBstate = 1  ' necessary for Step4b error message
            PD.Step5RiskRadioBState = 1
            PD.Step5CleanupRadioBState = 1

            PD.AveragingTimeUse = True              ' USEs individually entered averaging times.
            PD.AveragingTime = 1                    ' affects only Step 4b
            PD.ZBRENTconvergeTol = 0.00001
            PD.Step5IndUseDefaults = True           ' States to use defaults, if the array of 14 individual parameters were filled by default and came from file 
            PD.Step5IndDataEntered = False          ' = false, the Individual Data New Calculations have NOT been Entered by the user after the last file was opened 
            PD.Step5IndUseDefaults = True           ' States to use defaults, if the array of 14 individual parameters were filled by default and came from file 
            PD.Step5CumDataEntered = False          ' = False, the Cumulative Data Tier A New Calculations have NOT been Entered by the user after the last file was opened 
            ProgramLocation = 11
            ' **********      For Step3b & Step3c

            PD.Step2VariableSelectedColumn = New Integer(6) {}

            PD.SimTimeStep3C = 50
            PD.TimeStepStep3c = 0.1
            PD.PulseTimeStep3c = 50

            ProgramLocation = 12
            getGroupSourceSizesFrom_Map_For_Step3aNew()

            ProgramLocation = 13
            GetRoutesDefnsNew()

            ProgramLocation = 14

            ' ChDir changes the process-wide current directory. After this method it is left at
            ' fortranOutBkwStep5Dir. If the directory is missing, ChDir throws and the rest of the
            ' method is skipped.
            ChDir(fortranOutFwdStep3Dir)
            ' Wildcard deletes run only when the current directory really ends in this folder.
            ' "FOR_temp\Fwd\Step3" is 18 characters, and Mid from Length - 17 returns the last 18.
            ' For a 40-character path, it starts at character 23. A trailing backslash makes the
            ' test fail, so nothing is deleted. A path shorter than 18 characters gives Mid a
            ' start below 1, which throws into the outer Catch.
            If Mid(Directory.GetCurrentDirectory, Directory.GetCurrentDirectory.Length - 17).Replace("/", "\").ToUpper = "FOR_temp\Fwd\Step3".ToUpper Then
                ProgramLocation = 15
                Try
                    ' Kill throws when no file matches. Each delete has its own empty Catch so
                    ' that a missing file type does not stop the ones after it.
                    Kill("*.dat")
                Catch ex As Exception
                End Try

                ProgramLocation = 16
                ProgramLocation = 17
                Try
                    Kill("*.out")
                Catch ex As Exception
                End Try

                ProgramLocation = 18
                Try
                    Kill("*.msg")
                Catch ex As Exception
                End Try

                ProgramLocation = 19

                Try
                    Kill("*.in")
                Catch ex As Exception
                End Try
                Try
                    Kill("*.log")
                Catch ex As Exception
                End Try

                Try
                    Kill("riskcoefv5.txt")
                Catch ex As Exception
                End Try
                ProgramLocation = 20
            End If

            ChDir(fortranOutFwdStep5Dir)
            If Mid(Directory.GetCurrentDirectory, Directory.GetCurrentDirectory.Length - 17).Replace("/", "\").ToUpper = "FOR_temp\Fwd\Step5".ToUpper Then
                ' Locations 15 to 20 repeat the Step3 values, so an error location in that range
                ' does not tell which forward folder failed. The backward folder uses 151 to 201.
                ProgramLocation = 15
                Try
                    Kill("*.dat")
                Catch ex As Exception
                End Try

                ProgramLocation = 16
                ProgramLocation = 17
                Try
                    Kill("*.out")
                Catch ex As Exception
                End Try

                ProgramLocation = 18
                Try
                    Kill("*.msg")
                Catch ex As Exception
                End Try

                ProgramLocation = 19

                Try
                    Kill("*.in")
                Catch ex As Exception
                End Try
                Try
                    Kill("*.log")
                Catch ex As Exception
                End Try
                Try
                    ' The Step5 folders also remove this log file, which the Step3 folder does
                    ' not.
                    Kill("logfileStep5.txt")
                Catch ex As Exception
                End Try

                Try
                    Kill("riskcoefv5.txt")
                Catch ex As Exception
                End Try
                ProgramLocation = 20
            End If
            ' *************************************************************************************************

            ChDir(fortranOutBkwStep5Dir)
            If Mid(Directory.GetCurrentDirectory, Directory.GetCurrentDirectory.Length - 17).Replace("/", "\").ToUpper = "FOR_temp\Bkw\Step5".ToUpper Then
                ProgramLocation = 151
                Try
                    Kill("*.dat")
                Catch ex As Exception
                End Try

                ProgramLocation = 161
                ProgramLocation = 171
                Try
                    Kill("*.out")
                Catch ex As Exception
                End Try

                ProgramLocation = 181
                Try
                    Kill("*.msg")
                Catch ex As Exception
                End Try

                ProgramLocation = 191

                Try
                    Kill("*.in")
                Catch ex As Exception
                End Try
                Try
                    Kill("*.log")
                Catch ex As Exception
                End Try
                Try
                    Kill("logfileStep5.txt")
                Catch ex As Exception
                End Try

                Try
                    Kill("riskcoefv5.txt")
                Catch ex As Exception
                End Try
                ProgramLocation = 201
            End If

            ' The default cursor is set back only on this path. Early exits and exceptions skip
            ' this line.
            Cursor.Current = Cursors.Default  ' set cursor out of hourglass

            'end of clear out all vars

            ProgramLocation = 21

            setMainstepsPanelImageColors(Me)

            SetInitialStates = True
            finished = True

            ProgramLocation = 22

        Catch ex As Exception
            ' The message includes ProgramLocation so the failing step can be found. The function
            ' then returns its default of False.
            GlobalCatchMessage("Error location = " & Str(ProgramLocation), "MainSteps", "SetInitialStates", ex.Message)
        End Try
    End Function
#End Region
#End Region

#Region "FORM"

#End Region

End Class
