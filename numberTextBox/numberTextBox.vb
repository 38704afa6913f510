Namespace numberTextBox

    ''' <summary>
    ''' Text box for one number, as the program's forms place it. Its text is in box format: the
    ''' decimal mark is a comma when UseCommaInNumber is set, else a period (the program's
    ''' ModuleNF converts to and from program format). Besides a number it takes only the words
    ''' its flags allow.
    ''' The background follows the program's tooltips (expandedToolTip): red for an entry the box
    ''' does not take or a number outside Min to Max; blue with ValueCheck "Range" for a number
    ''' outside RangeMin to RangeMax, and with ValueCheck "Default" for a value that differs from
    ''' DefaultValueStr. A ComboBoxDependent box is checked for blue only once its combo box item
    ''' is selected (ComboBoxItemSelected).
    ''' An entry the user changed is refused on leaving the box when it is not taken: the
    ''' program's message is shown and the focus stays in the box. Text set by the program is
    ''' only coloured; the forms check it on Continue.
    ''' </summary>
    Public Class numberTextBox
        Inherits System.Windows.Forms.TextBox

        Public Property Min As Double = 0
        Public Property Max As Double = 1.0E+32
        Public Property RangeMin As Double = 0
        Public Property RangeMax As Double = 1.0E+32
        Public Property DefaultValueStr As String = ""
        ' "None", "Range" or "Default"
        Public Property ValueCheck As String = "None"
        ' The forms set the decimal mark after the text, so the colour is set again here.
        Private useComma As Boolean
        Public Property UseCommaInNumber As Boolean
            Get
                Return useComma
            End Get
            Set(ByVal value As Boolean)
                useComma = value
                setBackColor()
            End Set
        End Property
        ' takes "Use Kow" (uptake factor for plants)
        Public Property UseKow As Boolean
        ' takes a CAS number, e.g. 71-43-2
        Public Property isCASvalue As Boolean
        ' takes any text that is not a number
        Public Property stringValueAllowed As Boolean
        ' takes blank, ND, NA and -
        Public Property blank_ND_NA_dash_Allowed As Boolean
        Public Property ComboBoxDependent As Boolean
        Public Property ComboBoxItemSelected As Boolean

        ' Text when the box got the focus; only an entry changed since then is refused. Nothing
        ' until the box is entered: Mono validates every box of a form as it closes.
        Private textAtEnter As String = Nothing

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            textAtEnter = Text
            MyBase.OnEnter(e)
        End Sub

        Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
            Dim msg As String

            If textAtEnter IsNot Nothing AndAlso Text <> textAtEnter Then
                msg = entryMessage()
                If msg <> "" Then
                    MsgBox(msg)
                    e.Cancel = True
                End If
            End If
            MyBase.OnValidating(e)
        End Sub

        ' Coloured before the form's own TextChanged handlers run, so a form that tints the box
        ' itself has the last word.
        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            setBackColor()
            MyBase.OnTextChanged(e)
        End Sub

        ' Reads a number in box format; False when s is not one, or holds the other decimal mark.
        Private Function ntbValue(ByVal s As String, ByRef value As Double) As Boolean
            If UseCommaInNumber Then
                If InStr(s, ".") > 0 Then Return False
                s = Replace(s, ",", ".")
            ElseIf InStr(s, ",") > 0 Then
                Return False
            End If
            Return Double.TryParse(s, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, value) _
                AndAlso Not Double.IsNaN(value) AndAlso Not Double.IsInfinity(value)
        End Function

        ' The program's message for an entry the box does not take, or "" when it takes it.
        Private Function entryMessage() As String
            Dim t As String = Trim(Text)
            Dim tU As String = t.ToUpper
            Dim value As Double
            Dim allowed As String

            If blank_ND_NA_dash_Allowed And (t = "" Or tU = "ND" Or tU = "NA" Or t = "-") Then Return ""
            If UseKow And tU = "USE KOW" Then Return ""
            If isCASvalue And System.Text.RegularExpressions.Regex.IsMatch(t, "^\d+-\d\d-\d$") Then Return ""

            If Not ntbValue(t, value) Then
                If stringValueAllowed Then Return ""
                ' wording of ModuleNF.commaPeriodMsg
                If UseCommaInNumber And InStr(t, ".") > 0 Then
                    Return "Period (.) not valid in number  = " + t + vbLf + "The comma decimal separator option has been selected." + vbLf + vbLf + _
                           "To change the option, go to the main screen and select the 'Options' menu."
                ElseIf Not UseCommaInNumber And InStr(t, ",") > 0 Then
                    Return "Comma (,) not valid in number  = " + t + vbLf + "The period decimal separator option has been selected." + vbLf + vbLf + _
                           "To change the option, go to the main screen and select the 'Options' menu."
                End If
                allowed = "numeric"
                If isCASvalue Then allowed = allowed & ", a CAS number"
                If UseKow Then allowed = allowed & ", Use Kow"
                If blank_ND_NA_dash_Allowed Then allowed = allowed & ", blank, ND, NA, or -"
                Return "The entry is '" & t & "'" & vbLf & "It must be " & allowed & vbLf & vbLf & "Please correct the entry"
            End If

            If value < Min Then
                Return "Value = " + t + "   is less than minimum allowable value of " + Str(Min) + vbLf + "Please correct"
            ElseIf value > Max Then
                Return "Value = " + t + "   is greater than maximum allowable value of " + Str(Max) + vbLf + "Please correct"
            End If
            Return ""
        End Function

        Private Sub setBackColor()
            Dim t As String = Trim(Text)
            Dim value, defaultValue As Double
            Dim isNumber As Boolean = ntbValue(t, value)
            Dim checkNow As Boolean = Not ComboBoxDependent Or ComboBoxItemSelected
            Dim differsFromDefault As Boolean

            If ValueCheck = "Default" And Trim(DefaultValueStr) <> "" Then
                If isNumber And ntbValue(Trim(DefaultValueStr), defaultValue) Then
                    differsFromDefault = (value <> defaultValue)
                Else
                    differsFromDefault = (t.ToUpper <> Trim(DefaultValueStr).ToUpper)
                End If
            End If

            If t <> "" And entryMessage() <> "" Then
                BackColor = System.Drawing.Color.Red
            ElseIf checkNow And ((ValueCheck = "Range" And isNumber AndAlso (value < RangeMin Or value > RangeMax)) Or differsFromDefault) Then
                BackColor = System.Drawing.Color.LightSkyBlue
            Else
                ResetBackColor()
            End If
        End Sub
    End Class

End Namespace
