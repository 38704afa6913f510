Imports Excel = Microsoft.Office.Interop.Excel

Partial Module ModuleGlobalFuncs

    Public Sub CreateEXCELfileStep1_3c_4c_DB(ByVal LVselections As ListView,
                                             ByVal parentProcess As String,
                                             ByRef CurrentChemBufferData(,,) As String,
                                             ByRef CurrentDegrBufferData(,,) As String,
                                             ByRef DB_XLS_ChemEco As DBchemEcoData,
                                             ByRef DB_XLS_Soil As DBchemEcoData,
                                             ByRef DB_XLS_DetMC As DBchemEcoData,
                                             ByRef CurrentTBdata(,,) As String,
                                             ByVal editor As CombinedEditor,
                                             ByVal sheetName As String)
    End Sub

End Module
