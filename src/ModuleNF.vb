Module ModuleNF
    ' Module containing procedures related to numberTextBox
    ' modul zusammen mit ModuleGlobalFuncs
    ' 2013-10-31

    Public Function warningMsg() As Boolean
        Try
            warningMsg = False

            warningMsg = True

        Catch ex As Exception
            GlobalCatchMessage("", "ModuleNF", "warningMsg", ex.Message)
        End Try
    End Function

    Public Function commaPeriodMsg(ByVal numberTextBoxText As String) As Boolean
        ' message shown when period or comma separator used in numberTextBox instead of opposite (see user manual)
        Try
            ' True once the message has been shown, and False only when an error is caught.
            commaPeriodMsg = False

            If NR.UseCommaInNumber Then
                MsgBox("Period (.) not valid in number  = " + numberTextBoxText + vbLf + "The comma decimal separator option has been selected." + vbLf + vbLf + _
                        "To change the option, go to the main screen and select the 'Options' menu.")
            Else
                MsgBox("Comma (,) not valid in number  = " + numberTextBoxText + vbLf + "The period decimal separator option has been selected." + vbLf + vbLf + _
                        "To change the option, go to the main screen and select the 'Options' menu.")
            End If

            commaPeriodMsg = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleNF", "commaPeriodMsg", ex.Message)
        End Try
    End Function

    Public Function commaPeriodMsgLite(ByVal numberTextBoxText As String) As Boolean
        ' shorter message than commaPeriodMsg: only the separator not valid in the number
        Try
            ' True once the message has been shown, and False only when an error is caught.
            commaPeriodMsgLite = False

            If NR.UseCommaInNumber Then
                MsgBox("Period (.) not valid in number  = " + numberTextBoxText)
            Else
                MsgBox("Comma (,) not valid in number  = " + numberTextBoxText)
            End If

            commaPeriodMsgLite = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleNF", "commaPeriodMsgLite", ex.Message)
        End Try
    End Function

    Public Function InStrCommaPeriod(ByVal numberTextBoxText As String) As Integer
        Try
            ' Gives the 1-based position of the separator that the current option does not allow,
            ' or 0 when it is absent or an error is caught.
            If NR.UseCommaInNumber Then
                InStrCommaPeriod = InStr(numberTextBoxText, ".")
            Else
                InStrCommaPeriod = InStr(numberTextBoxText, ",")
            End If


        Catch ex As Exception
            GlobalCatchMessage("", "ModuleNF", "InStrCommaPeriod", ex.Message)
        End Try
    End Function
    Public Function IsNumericCommaPeriod(ByVal numberTextBoxText As String) As Boolean

        Dim progString As String
        Try
            ' False is also the result when an error is caught.
            IsNumericCommaPeriod = False

            ' In comma mode the text is converted first, so "1,5" is tested as "1.5".
            If NR.UseCommaInNumber Then
                progString = fromNtb_toProgNum(numberTextBoxText)
                IsNumericCommaPeriod = myIsNumeric(progString)

            Else
                IsNumericCommaPeriod = myIsNumeric(numberTextBoxText)
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleNF", "IsNumericCommaPeriod", ex.Message)
        End Try
    End Function

    Public Function fromProgNum_toNtb(ByVal strIn As String) As String
        ' Program format is period (.) separator
        ' Nummerboxtext format is comma (,) separator
        ' Option CommaPeriod chooses, in function getTextBoxText
        '  - what will be returned as text in the number text box.
        ' function is opposite of function fromNtb_toProgNum

        Dim i, k As Integer
        Dim char_i As String
        Dim strOut As String

        Try
            ' if no comma or period separators,
            ' return unchanged.
            fromProgNum_toNtb = strIn
            ' With the period option, program text and box text already match.
            If NR.UseCommaInNumber Then

                strOut = ""


                ' if number not numeric, return unchanged.
                If myIsNumeric(strIn) = False Then Exit Try
                strIn = Trim(strIn)

                k = strIn.Length

                ' Example: "1.5E-3" becomes "1,5E-3".
                For i = 1 To k

                    char_i = Mid(strIn, i, 1)

                    If myIsNumeric(char_i) Then
                        strOut = strOut & char_i
                    ElseIf (char_i = ".") Then
                        strOut = strOut & ","
                    ElseIf (char_i.ToUpper = "E" Or char_i = "+" Or char_i = "-") Then
                        strOut = strOut & char_i
                    ElseIf (char_i = ",") Then
                        MsgBox("Error in object 'ModuleNF' in function 'fromProgNum_toNtb'" & vbLf & vbLf & _
                            "Comma (,) in number is not valid as input to 'numberTextBox'" & vbLf & vbLf & _
                            "Invalid input = " & strIn & vbLf & vbLf & _
                            "Correction attempted" & vbLf & vbLf & vbLf & _
                            "RISC5 version = " & VersionNumberLong)
                        ' The comma is kept as a comma, so the output still matches the comma
                        ' option.
                        strOut = strOut & ","
                    End If
                Next i
                fromProgNum_toNtb = strOut
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleNF", "fromProgNum_toNtb", ex.Message)
        End Try
    End Function

    Public Function fromNtb_toProgNum(ByVal strIn As String) As String
        ' Program format is period (.) separator
        ' Numberboxtext format is comma (,) separator
        ' Option CommaPeriod chooses, in function getTextBoxText
        '  - what will be returned as text in the number text box.
        ' function is opposite of function fromProgNum_toNtb

        Dim i, k As Integer
        Dim char_i As String
        Dim strOut As String

        Try
            ' The input comes back unchanged when the period option is selected or an error is
            ' caught.
            fromNtb_toProgNum = strIn
            ' "NA" or "ND" are allowed entries in number textbox.  If this these are entered, return strIn.
            If strIn.ToUpper = "NA" Or strIn.ToUpper = "ND" Then
                fromNtb_toProgNum = strIn
                Exit Try
            End If

            ' if no comma or period separators,
            ' return unchanged.

            If NR.UseCommaInNumber Then

                strOut = ""


                strIn = Trim(strIn)
                k = strIn.Length
                If strIn.ToUpper = "USE KOW" Then
                    fromNtb_toProgNum = strIn
                    Exit Try
                End If
                ' Characters other than those myIsNumeric accepts, commas, E, + and - are dropped,
                ' so a period typed in comma mode vanishes. Example: "1.234,5" gives "1234.5".
                For i = 1 To k

                    char_i = Mid(strIn, i, 1)

                    If myIsNumeric(char_i) Then
                        strOut = strOut & char_i
                    ElseIf (char_i = ",") Then
                        ' The comma becomes the program's period, e.g. "1,5" gives "1.5".
                        strOut = strOut & "."
                    ElseIf (char_i.ToUpper = "E" Or char_i = "+" Or char_i = "-") Then
                        strOut = strOut & char_i
                    End If
                Next i
                fromNtb_toProgNum = strOut
                If myIsNumeric(strOut) Then
                    fromNtb_toProgNum = strOut
                End If
            End If
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleNF", "fromNtb_toProgNum", ex.Message)
        End Try
    End Function
End Module
