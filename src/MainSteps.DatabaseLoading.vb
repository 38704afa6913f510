' Loads the program's Excel databases through Office interop into the shared PDNS arrays, one
' named sheet at a time. It can also reread chosen workbooks later, when flags mark them as stale.
' loadSheetsIntoXLSarrays works through five workbooks in a fixed order: internal, eco receptor,
' human receptor, soil properties, then chemical. For each one it binds Excel, opens the file,
' copies its sheets and stores a time stamp in PDNS.TDS before closing it. flushCustomElements
' repeats this for the eco receptor and chemical workbooks only, and sets need-to-read flags so
' later code reparses them. Both functions can switch the thread to en-US while Excel runs and
' restore the previous culture in Finally.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.ControlChars
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Threading
Imports System.Globalization


Partial Public Class MainSteps
    Inherits RISC5.MainStepsForm

    ''' <summary>
    ''' Returns True only when every workbook, sheet and bounds check succeeds; any helper returning
    ''' False leaves through Exit Try, so the result keeps its preset False while Finally still
    ''' tidies up. progressText becomes the progress dialog's caption.
    ''' </summary>
    Private Function loadSheetsIntoXLSarrays(ByRef progressText As String) As Boolean
        loadSheetsIntoXLSarrays = False
        ' ProgramLoc records the last step reached, so the Catch message shows how far loading got
        ' before an exception.
        Dim ProgramLoc As Integer
        '
        Dim SheetStr As String
        '
        Dim EXL As RISC5.MainSteps.structEXL

        ' The caller's culture is captured before the Try, so Finally can put it back whether or
        ' not loading succeeds.
        Dim oldCI As CultureInfo
        ' i holds the path of the workbook being read; it is reassigned for each database and
        ' passed to GetXLS_objArray and TimeDateStamp.
        Dim DBs As Excel.Workbook, i As String, DBii As RISC5.MainSteps.structEXL


        ' The chemical database uses its own Excel binding, separate from EXL; Finally closes
        ' both.
        Dim WholeChemicalDB As RISC5.MainSteps.structEXL
        Dim FTs As String()()
        '
        ' 3/8/2012
        Dim SheetReadProgress As SheetReadProgress
        ' The progress dialog is created before the Try and closed in Finally, so it disappears on
        ' success, early exit or exception alike.
        SheetReadProgress = New SheetReadProgress
        '
        Dim eo As System.OperatingSystem, majorversion As Integer, versionstring As String
        eo = Environment.OSVersion
        majorversion = eo.Version.Major   ' Windows 6 = Vista
        versionstring = eo.VersionString  ' Windows 6.16.3718.0

        ' 7/11/2014
        oldCI = Thread.CurrentThread.CurrentCulture
        Try
            '
            If EXCELcultureOverrideOn = "True" Then
                '
                ProgramLoc = 99
                ' Only the exact string "True" turns the override on; Finally checks the same test
                ' before restoring oldCI, so the culture is only reset when it was changed here.
                Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
                '

            End If
            ' 3/8/2012
            SheetReadProgress.Show()
            '
            SheetReadProgress.LabelSheetName.Text = progressText
            ' Update repaints at once because this thread is busy with Excel calls and would
            ' otherwise leave the label stale until loading ends.
            SheetReadProgress.LabelSheetName.Update()
            ProgramLoc = 0
            '
            i = project_fullPath_RISC_Internal_Database

            ProgramLoc = 101
            ' bindEXL must fill EXL before its Workbooks collection can be read; on failure
            ' nothing has been opened yet.
            If Not bindEXL(EXL) Then Exit Try
            '
            ProgramLoc = 102
            ' The workbook collection is set on EXL before openWithPassword receives EXL to open
            ' the file.
            EXL.EXLwkbs = EXL.EXLapp.Workbooks
            '
            ProgramLoc = 103
            ' Open Database
            '
            SheetStr = ""
            '
            ProgramLoc = 105
            '
            SheetStr = EXL.EXLapp.Version
            '
            ProgramLoc = 1
            ' all of these databases have passwords
            If Not openWithPassword("ProgramLoc = " & Str(ProgramLoc), EXL, i, "DB_PASSWORD_PLACEHOLDER") Then Exit Try
            '
            ProgramLoc = 2
            '
            ' MAP FOR STEP 3
            ReDim PDNS.TDS(4)
            ' PDNS.TDS has just been resized to five slots, one per workbook, filled as each
            ' workbook finishes: 3 internal, 0 eco receptor, 1 human receptor, 4 soil properties
            ' and 2 chemical properties.
            SheetReadProgress.ProgressBar1.Value = 0
            SheetReadProgress.ProgressBar1.Update()   ' force progress bar to update
            '
            SheetStr = "Map for Step 3a"
            '
            EXL.EXLsheet = EXL.EXLwkb.Worksheets(SheetStr)
            '
            EXL.EXLapp.Sheets(SheetStr).select() ' select the current worksheet
            '
            ProgramLoc = 3
            ' note terminal sheets in barriers database.
            '   MapArray for Step 3
            '
            If Not GetXLS_objArray(EXL, i, SheetStr, PDNS.XLS_MapForStep3a) Then Exit Try
            '
            ProgramLoc = 4
            ' 5/29/2018 Add data bounds
            '
            If Not ReadFromDB_MapForStep3a_DataBounds(PDNS.XLS_MapForStep3a, i, SheetStr) Then
                '
                MsgBox("Fatal error processing sheet 'Map for Step 3a':  Unable to continue")
                ' After the message, Exit Try still runs Finally, so Excel and the dialog are
                ' closed even on this fatal path.
                Exit Try
                '
            End If
            '
            ' 6/3/2016
            SheetReadProgress.ProgressBar1.Value = 5
            ' Unlike 3a, Map for Step 3b is read into an array preallocated as 17 by 5, using the
            ' overload that takes the worksheet and explicit bounds rather than the whole EXL
            ' binding.
            SheetReadProgress.ProgressBar1.Update()   ' force progress bar to update
            '
            SheetStr = "Map for Step 3b"
            '
            EXL.EXLsheet = EXL.EXLwkb.Worksheets(SheetStr)
            '
            EXL.EXLapp.Sheets(SheetStr).select() ' select the current worksheet
            '
            ReDim PDNS.XLS_MapForStep3b(17, 5)
            '
            ProgramLoc = 5
            ' note terminal sheets in barriers database.
            '   MapArray for Step 3 14 (ul), and 17 ( lr )
            '
            If Not GetXLS_objArray(EXL.EXLsheet, i, SheetStr, PDNS.XLS_MapForStep3b, 17, 5) Then Exit Try

            ProgramLoc = 6
            ' Progress values are fixed percentages chosen per sheet, rising from 0 to 100 over
            ' the whole load.
            SheetReadProgress.ProgressBar1.Value = 9
            SheetReadProgress.ProgressBar1.Update()   ' force progress bar to update

            ' R 
            SheetStr = "Route Defns"
            '
            EXL.EXLsheet = EXL.EXLwkb.Worksheets(SheetStr)
            '
            EXL.EXLapp.Sheets(SheetStr).select() ' select the current worksheet
            '
            ReDim PDNS.XLS_RouteDefns(26, 4)
            '
            ProgramLoc = 7
            '
            If Not GetXLS_objArray(EXL.EXLsheet, i, SheetStr, PDNS.XLS_RouteDefns, 26, 4) Then Exit Try
            '
            ProgramLoc = 8
            '
            ' 3/8/2012
            SheetReadProgress.ProgressBar1.Value = 14
            ' Route Defns follows the same fixed-size pattern as 3b, with a 26 by 4 array sized
            ' before the read.
            SheetReadProgress.ProgressBar1.Update()   ' force progress bar to update
            ' F & T Defns
            '
            SheetStr = "F&T Defns"
            ' F&T Defns is read whole and then checked for data bounds; a bounds failure is fatal,
            ' just like for the 3a map.
            EXL.EXLsheet = EXL.EXLwkb.Worksheets(SheetStr)
            '
            EXL.EXLapp.Sheets(SheetStr).select() ' select the current worksheet
            '
            ProgramLoc = 9
            '
            If Not GetXLS_objArray(EXL, i, SheetStr, PDNS.XLS_FandTdefns) Then Exit Try
            '
            ' 11/12/15
            ProgramLoc = 10
            ' Also read data bounds for F&T data 
            '
            If Not ReadFromDB_FTDefns_DataBounds(PDNS.XLS_FandTdefns, i, SheetStr) Then
                '
                MsgBox("Fatal error processing sheet 'F&T Defns':  Unable to continue")
                Exit Try
                '
            End If
            '
            SheetReadProgress.ProgressBar1.Value = 18
            SheetReadProgress.ProgressBar1.Update()   ' force progress bar to update
            ' B Defns
            '
            SheetStr = "Receptor Defns"
            ' Receptor Defns is read into a preallocated 65 by 9 block through the explicit-bounds
            ' overload.
            EXL.EXLsheet = EXL.EXLwkb.Worksheets(SheetStr)
            '
            EXL.EXLapp.Sheets(SheetStr).select() ' select the current worksheet
            '
            ReDim PDNS.XLS_Receptordefns(65, 9)
            '
            ProgramLoc = 11
            '
            If Not GetXLS_objArray(EXL.EXLsheet, i, SheetStr, PDNS.XLS_Receptordefns, 65, 9) Then Exit Try
            '
            ProgramLoc = 12
            '
            SheetReadProgress.ProgressBar1.Value = 23
            SheetReadProgress.ProgressBar1.Update()   ' force progress bar to update
            ' 
            ' DATA TYPES: like "KS"
            ' KOW, KOC, MW, WS
            '
            SheetStr = "Chemical-Specific"
            ' Chemical-Specific takes three steps in order: sheet read, bounds read, then
            ' buildChemicalSpecificDataDescMinMax. Each runs only if the one before succeeded.
            EXL.EXLsheet = EXL.EXLwkb.Worksheets(SheetStr)
            '
            EXL.EXLapp.Sheets(SheetStr).select()
            '
            ProgramLoc = 13
            '
            If Not GetXLS_objArray(EXL, i, SheetStr, PDNS.XLS_ChemicalSpecific) Then Exit Try
            '
            ' 5/29/2018 Add data bounds
            ProgramLoc = 14
            '
            If Not ReadFromDB_ChemicalSpecific_DataBounds(PDNS.XLS_ChemicalSpecific, i, SheetStr) Then
                '
                MsgBox("Fatal error processing sheet 'Chemical Specific':  Unable to continue")
                Exit Try
                '
            End If
            '
            ' June 2018
            If Not buildChemicalSpecificDataDescMinMax() Then Exit Try
            '
            SheetReadProgress.ProgressBar1.Value = 27
            SheetReadProgress.ProgressBar1.Update()   ' force progress bar to update
            '
            SheetStr = "Plant Uptake"
            '
            EXL.EXLsheet = EXL.EXLwkb.Worksheets(SheetStr)
            '
            EXL.EXLapp.Sheets(SheetStr).select()
            '
            ProgramLoc = 15
            '
            If Not GetXLS_objArray(EXL, i, SheetStr, PDNS.XLS_PlantUptake) Then Exit Try
            '
            ' 5/29/2018 Add data bounds
            ProgramLoc = 16
            '
            If Not ReadFromDB_PlantUptake_DataBounds(PDNS.XLS_PlantUptake, i, SheetStr) Then
                '
                MsgBox("Fatal error processing sheet 'Plant Uptake':  Unable to continue")
                ' Once Plant Uptake passes its bounds check, the internal database is stamped into
                ' TDS(3). Alerts are switched off so closing without saving does not prompt.
                Exit Try
                '
            End If
            '
            PDNS.TDS(3) = TimeDateStamp(i)
            '
            ' 10/13/2011
            EXL.EXLapp.DisplayAlerts = False
            '
            GFcloseMyWorkbook(EXL, False)
            '
            ' Next, read Eco Receptor databases 
            '
            i = project_fullPath_Eco_Receptor_database
            '
            If Not bindEXL(EXL) Then Exit Try
            '
            EXL.EXLwkbs = EXL.EXLapp.Workbooks
            '
            ProgramLoc = 17
            '
            If Not readEcoReceptorDBFile("Initial", EXL, ProgramLoc) Then Exit Try
            '
            ProgramLoc = 20
            '
            SheetReadProgress.ProgressBar1.Value = 36
            ' The sheets below are read from EXL.EXLwkb while i still holds the eco receptor path,
            ' and they rely on the workbook being open after readEcoReceptorDBFile.
            SheetReadProgress.ProgressBar1.Update()   ' force progress bar to update
            '
            SheetStr = "Chemical specific eco"
            ' Each eco sheet repeats the same pattern: pick the sheet by name, select it, copy it
            ' into its own PDNS array, then advance the progress bar.
            EXL.EXLsheet = EXL.EXLwkb.Worksheets(SheetStr)

            EXL.EXLapp.Sheets(SheetStr).select()

            ProgramLoc = 21
            '
            If Not GetXLS_objArray(EXL, i, SheetStr, PDNS.XLS_ChemicalSpecificEco) Then Exit Try
            '
            ProgramLoc = 22
            '
            SheetReadProgress.ProgressBar1.Value = 41
            SheetReadProgress.ProgressBar1.Update()   ' force progress bar to update
            '
            ' Added 9 - 2009
            SheetStr = "Mammalian toxicity"
            '
            EXL.EXLsheet = EXL.EXLwkb.Worksheets(SheetStr)
            '
            EXL.EXLapp.Sheets(SheetStr).select()
            '
            ProgramLoc = 23
            '
            If Not GetXLS_objArray(EXL, i, SheetStr, PDNS.XLS_MammalianToxicity) Then Exit Try
            '
            ProgramLoc = 24
            '
            SheetReadProgress.ProgressBar1.Value = 45
            SheetReadProgress.ProgressBar1.Update()   ' force progress bar to update
            '
            ' Added 9 - 2009
            SheetStr = "Avian Toxicity"
            '
            EXL.EXLsheet = EXL.EXLwkb.Worksheets(SheetStr)
            '
            EXL.EXLapp.Sheets(SheetStr).select()
            '
            ProgramLoc = 25
            '
            If Not GetXLS_objArray(EXL, i, SheetStr, PDNS.XLS_AvianToxicity) Then Exit Try
            '
            ProgramLoc = 26
            '
            SheetReadProgress.ProgressBar1.Value = 50
            SheetReadProgress.ProgressBar1.Update()   ' force progress bar to update
            '
            SheetStr = "Small Mammal Uptake"
            EXL.EXLsheet = EXL.EXLwkb.Worksheets(SheetStr)
            EXL.EXLapp.Sheets(SheetStr).select()
            ProgramLoc = 27
            ' The uptake sheets for small mammal, worm, benthic and fish each fill a separate PDNS
            ' array, and any failure stops the whole load.
            If Not GetXLS_objArray(EXL, i, SheetStr, PDNS.XLS_SmallMammalUptake) Then Exit Try
            '
            ProgramLoc = 28
            SheetReadProgress.ProgressBar1.Value = 55
            SheetReadProgress.ProgressBar1.Update()   ' force progress bar to update
            '
            ' Added 9 - 2009
            SheetStr = "Worm Uptake"
            EXL.EXLsheet = EXL.EXLwkb.Worksheets(SheetStr)
            EXL.EXLapp.Sheets(SheetStr).select()
            ProgramLoc = 29
            If Not GetXLS_objArray(EXL, i, SheetStr, PDNS.XLS_WormUptake) Then Exit Try
            ProgramLoc = 30
            '
            SheetReadProgress.ProgressBar1.Value = 59
            SheetReadProgress.ProgressBar1.Update()   ' force progress bar to update
            '
            ' Added 9 - 2009
            SheetStr = "Benthic Uptake"
            EXL.EXLsheet = EXL.EXLwkb.Worksheets(SheetStr)
            EXL.EXLapp.Sheets(SheetStr).select()
            ProgramLoc = 31
            If Not GetXLS_objArray(EXL, i, SheetStr, PDNS.XLS_BenthicUptake) Then Exit Try
            ProgramLoc = 32
            '
            SheetReadProgress.ProgressBar1.Value = 64
            SheetReadProgress.ProgressBar1.Update()   ' force progress bar to update

            SheetStr = "Fish Uptake"
            EXL.EXLsheet = EXL.EXLwkb.Worksheets(SheetStr)
            EXL.EXLapp.Sheets(SheetStr).select()
            ProgramLoc = 33
            If Not GetXLS_objArray(EXL, i, SheetStr, PDNS.XLS_FishUptake) Then Exit Try

            ProgramLoc = 34
            SheetReadProgress.ProgressBar1.Value = 68
            SheetReadProgress.ProgressBar1.Update()   ' force progress bar to update

            ' Added 10 - 2009
            SheetStr = "Plant Uptake"
            ' A sheet named Plant Uptake also exists in the internal database, but this copy comes
            ' from the eco workbook and goes into the separate XLS_PlantUptakeEco array.
            EXL.EXLsheet = EXL.EXLwkb.Worksheets(SheetStr)
            EXL.EXLapp.Sheets(SheetStr).select()
            ProgramLoc = 35
            If Not GetXLS_objArray(EXL, i, SheetStr, PDNS.XLS_PlantUptakeEco) Then Exit Try
            ProgramLoc = 36
            '
            PDNS.TDS(0) = TimeDateStamp(i)
            ' 10/13/2011
            EXL.EXLapp.DisplayAlerts = False
            '
            GFcloseMyWorkbook(EXL, False)

            ' Only the first entry of the human receptor path array is loaded, and it is opened
            ' with an empty password string.
            i = project_fullPath_Human_Receptor_database(0)
            '
            If Not bindEXL(EXL) Then Exit Try
            '
            EXL.EXLwkbs = EXL.EXLapp.Workbooks
            '
            ProgramLoc = 37
            '
            If Not openWithPassword("ProgramLoc = " & Str(ProgramLoc), EXL, i, "") Then Exit Try
            '
            ProgramLoc = 38
            SheetReadProgress.ProgressBar1.Value = 73
            SheetReadProgress.ProgressBar1.Update()   ' force progress bar to update
            '
            ' Read chronics
            ' 12/23/2013
            RDBorRDBMC = 0
            ' With RDBorRDBMC set to 0, readReceptorDB_MC reads the chronic data from the open
            ' human receptor workbook.
            If Not readReceptorDB_MC("Initial", EXL, ProgramLoc) Then Exit Try
            ProgramLoc = 40
            SheetReadProgress.ProgressBar1.Value = 77
            SheetReadProgress.ProgressBar1.Update()   ' force progress bar to update
            '
            ' Read Micro's
            ' 12/23/2013
            RDBorRDBMC = 1
            ' The same workbook is read again with RDBorRDBMC set to 1, this time for the micro
            ' data. Both reads happen before the single close below.
            If Not readReceptorDB_MC("Initial", EXL, ProgramLoc) Then Exit Try
            ProgramLoc = 42
            '
            PDNS.TDS(1) = TimeDateStamp(i)
            ' 10/13/2011
            GFcloseMyWorkbook(EXL, False)

            ' 7/27/2010
            ' Next, read soil properties   databases 
            '
            i = project_fullPath_Soil_properties_database
            '
            If Not bindEXL(EXL) Then Exit Try
            '
            EXL.EXLwkbs = EXL.EXLapp.Workbooks
            '
            ProgramLoc = 43
            '
            ProgramLoc = 44
            ' Here no openWithPassword call happens in this function; readFandTDB receives the
            ' freshly bound EXL, and ProgramLoc jumps from 43 straight to 44.
            SheetReadProgress.ProgressBar1.Value = 82
            SheetReadProgress.ProgressBar1.Update()   ' force progress bar to update
            '
            ' Read F & T DB
            '
            If Not readFandTDB("Initial", EXL, ProgramLoc) Then Exit Try
            ' After readFandTDB succeeds, the soil properties workbook is stamped into TDS(4) and
            ' closed without saving.
            ProgramLoc = 46
            '
            PDNS.TDS(4) = TimeDateStamp(i)
            ' 10/13/2011
            EXL.EXLapp.DisplayAlerts = False
            '
            GFcloseMyWorkbook(EXL, False)

            '
            ' End of soil properties databases 
            '
            SheetReadProgress.ProgressBar1.Value = 86
            ' bindEXL gives the chemical databases their own WholeChemicalDB binding instead of
            ' reusing EXL.
            SheetReadProgress.ProgressBar1.Update()   ' force progress bar to update
            '
            If Not bindEXL(WholeChemicalDB) Then Exit Try
            '
            WholeChemicalDB.EXLwkbs = WholeChemicalDB.EXLapp.Workbooks
            '
            ' so at this point we know how many chemical databases there are ( FileLoc = 0,1,etc.)
            '
            If Not readChemicalDBFile("Initial", WholeChemicalDB, ProgramLoc) Then Exit Try
            '
            SheetReadProgress.ProgressBar1.Value = 86
            ' The bar is set to 86 a second time, so it does not move for the chemical file read
            ' itself.
            SheetReadProgress.ProgressBar1.Update()   ' force progress bar to update
            ' "SW" indicates surface water
            ProgramLoc = 47
            ' readAllSWQcriteriaData reads the surface water criteria from the chemical binding
            ' that is still open.
            If Not readAllSWQcriteriaData(WholeChemicalDB, "SW") Then Exit Try
            '
            SheetReadProgress.ProgressBar1.Value = 91
            SheetReadProgress.ProgressBar1.Update()   ' force progress bar to update
            '
            ProgramLoc = 48
            SheetReadProgress.ProgressBar1.Value = 95
            SheetReadProgress.ProgressBar1.Update()   ' force progress bar to update
            '
            ProgramLoc = 49
            ' The last two progress steps have no work between them. The chemical stamp uses
            ' project_fullPath_RISC_Chem_Properties_Database because i was not reassigned for this
            ' workbook.
            SheetReadProgress.ProgressBar1.Value = 100
            SheetReadProgress.ProgressBar1.Update()   ' force progress bar to update
            '
            PDNS.TDS(2) = TimeDateStamp(project_fullPath_RISC_Chem_Properties_Database)
            ' 10/13/2011
            WholeChemicalDB.EXLapp.DisplayAlerts = False
            '
            GFcloseMyWorkbook(WholeChemicalDB, False)

            ' Only when the end of the Try is reached does the function return True.
            ProgramLoc = 50
            '
            ' End of chemical property databases 
            '
            loadSheetsIntoXLSarrays = True
            '
        Catch ex As Exception
            ' The flag is raised only while GlobalCatchMessage runs from this Catch, and Finally
            ' clears it on every exit.
            AddUserDataToGlobalErrorRoutine = True
            Call GlobalCatchMessage("ProgramLoc = " & Str(ProgramLoc), "MainSteps", "loadSheetsIntoXLSarrays", ex.Message)
        Finally
            ' 8/3/2011
            GFcloseMyWorkbook(EXL, False)
            ' Finally passes both bindings to GFcloseMyWorkbook again on every exit path, even
            ' after the per-workbook closes above.
            GFcloseMyWorkbook(WholeChemicalDB, False)
            ' 3/8/2012
            Call SheetReadProgress.Close()
            AddUserDataToGlobalErrorRoutine = False
            ' 7/11/2014
            If EXCELcultureOverrideOn = "True" Then
                ' The saved culture is restored under the same "True" test that changed it.
                Thread.CurrentThread.CurrentCulture = oldCI
            End If
        End Try
    End Function

    ''' <summary>
    ''' Rereads only the workbooks whose PDNS.willNeedToFlush flags are set, then clears each flag
    ''' and sets PDNS need-to-read flags. It returns True even when neither flag was set.
    ''' </summary>
    Private Function flushCustomElements() As Boolean
        flushCustomElements = False
        '
        Dim EXL As RISC5.MainSteps.structEXL
        Dim DBii As String
        ' Inside this function Str names this local string, not the Str conversion function used
        ' in loadSheetsIntoXLSarrays.
        Dim Str As String

        '
        Dim oldCI As CultureInfo
        '
        oldCI = Thread.CurrentThread.CurrentCulture
        '
        Try
            '
            If EXCELcultureOverrideOn = "True" Then
                '
                Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
                '
            End If
            ' ReDim Preserve keeps all five time stamps. Workbooks that are not reread
            ' here keep their stamps.
            ReDim Preserve PDNS.TDS(4)
            '
            If PDNS.willNeedToFlushXLS_Eco_ReceptorDB Then
                ' 1/25/2008
                ' 5/29/2018
                DBii = project_fullPath_Eco_Receptor_database
                '
                If Not bindEXL(EXL) Then Exit Try
                '
                EXL.EXLwkbs = EXL.EXLapp.Workbooks
                '
                ' Open Database
                '
                Str = ""
                '
                ' all of these databases have passwords
                If Not openWithPassword(Str, EXL, DBii, "DB_PASSWORD_PLACEHOLDER") Then Exit Try
                ' 
                ' Read each sheet and save data in arrays
                '
                Str = "Eco Receptor DB"
                ' On reread, the eco workbook's Eco Receptor DB sheet goes into
                ' PDNS.XLS_Eco_ReceptorDB. Setting needToRead_Eco_Receptor_DB afterwards tells
                ' later code to reparse it.
                EXL.EXLsheet = EXL.EXLwkb.Worksheets(Str)
                EXL.EXLapp.Sheets(Str).select()
                '
                If Not GetXLS_objArray(EXL, DBii, Str, PDNS.XLS_Eco_ReceptorDB) Then Exit Try
                '
                PDNS.ECO_REC.needToRead_Eco_Receptor_DB = True
                '
                MsgBox("Need to add code in Mainsteps -> flushCustomElements")
                '
                Str = "Mammalian toxicity"
                EXL.EXLsheet = EXL.EXLwkb.Worksheets(Str)
                EXL.EXLapp.Sheets(Str).select()
                ' The toxicity sheets overwrite the same PDNS arrays that loadSheetsIntoXLSarrays
                ' filled, and each sets its own need-to-read flag.
                If Not GetXLS_objArray(EXL, DBii, Str, PDNS.XLS_MammalianToxicity) Then Exit Try
                PDNS.ECO_REC.needToRead_Mammalian_Toxicity = True

                '
                Str = "Avian Toxicity"
                EXL.EXLsheet = EXL.EXLwkb.Worksheets(Str)
                EXL.EXLapp.Sheets(Str).select()
                ' The eco workbook gets a fresh time stamp in TDS(0) only after Avian Toxicity is
                ' read. The flush flag is cleared only after the workbook has closed.
                If Not GetXLS_objArray(EXL, DBii, Str, PDNS.XLS_AvianToxicity) Then Exit Try
                '
                PDNS.ECO_REC.needToRead_Avian_Toxicity = True
                '
                ' 8/25/09  Timedate stamp file as receptors were most frequently updated
                PDNS.TDS(0) = TimeDateStamp(DBii)
                '
                ' cleanup
                GFcloseMyWorkbook(EXL, False)
                '
                PDNS.willNeedToFlushXLS_Eco_ReceptorDB = False
            End If
            '
            If PDNS.willNeedToFlushXLS_ChemicalDB Then
                ' 3/8/2012
                DBii = project_fullPath_RISC_Chem_Properties_Database
                '
                If Not bindEXL(EXL) Then Exit Try
                '
                EXL.EXLwkbs = EXL.EXLapp.Workbooks
                '
                Str = ""
                '
                If Not openWithPassword(Str, EXL, DBii, "DB_PASSWORD_PLACEHOLDER") Then Exit Try
                '
                Str = "Chemical DB"
                ' The chemical reread covers only the Chemical DB sheet, then refreshes TDS(2) and
                ' sets needToRead_Chem_DB_names.
                EXL.EXLsheet = EXL.EXLwkb.Worksheets(Str)
                EXL.EXLapp.Sheets(Str).select()
                If Not GetXLS_objArray(EXL, DBii, Str, PDNS.XLS_ChemicalDB) Then Exit Try
                '
                PDNS.TDS(2) = TimeDateStamp(DBii)
                '
                ' cleanup
                GFcloseMyWorkbook(EXL, False)
                '
                PDNS.CHEM.needToRead_Chem_DB_names = True
                '
                PDNS.willNeedToFlushXLS_ChemicalDB = False
            End If
            ' Reaching this line means every flagged workbook was reread, or that none was
            ' flagged.
            flushCustomElements = True
        Catch ex As Exception
            ' Unlike the loader, this Catch passes an empty location and leaves
            ' AddUserDataToGlobalErrorRoutine unchanged.
            Call GlobalCatchMessage("", "MainSteps", "flushCustomElements", ex.Message)
        Finally
            ' EXL is passed to GFcloseMyWorkbook again on every exit, including early Exit Try
            ' paths between the open and the close.
            GFcloseMyWorkbook(EXL, False)
            If EXCELcultureOverrideOn = "True" Then
                ' The culture is restored under the same "True" test used when switching it.
                Thread.CurrentThread.CurrentCulture = oldCI
            End If
        End Try
    End Function

    ''' <summary>
    ''' Runs GetAllStep3aGroupingsData and then GetDataFrom_Map_for_Step_3b, in that order; the 3b
    ''' read runs only if the groupings succeed. True is returned only when both succeed.
    ''' </summary>
    Private Function getGroupSourceSizesFrom_Map_For_Step3aNew() As Boolean
        ' Redo 4/12/2012
        '
        Try
            '
            getGroupSourceSizesFrom_Map_For_Step3aNew = False
            '
            ' FIRST GROUP
            ' 4/12/2012
            If Not GetAllStep3aGroupingsData() Then GoTo Label0
            ' now get sources from Map for Step 3b sheet
            If Not GetDataFrom_Map_for_Step_3b() Then GoTo Label0
            '
            getGroupSourceSizesFrom_Map_For_Step3aNew = True
            '
        Catch ex As Exception
            ' An exception from either helper is reported here, and the result stays False.
            Call GlobalCatchMessage("", "MainSteps", "getGroupSourceSizesFrom_Map_For_Step3aNew", ex.Message)
        End Try
' A GoTo from inside the Try lands here, past the True assignment, so a failing helper returns
' False without showing a message.
Label0:
    End Function


End Class
