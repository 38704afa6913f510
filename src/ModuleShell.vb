''' <summary>
''' Turns one row of a two-dimensional array of simulation values into frequency statistics and text
''' output files. Each OUTFOR variant sums the row selected by ICDF, finds its minimum and maximum,
''' sorts it in place in descending order, rejects a maximum of 10 or more, splits the range from
''' minimum to maximum into equal intervals, and turns per-interval and cumulative counts into
''' percentages. All three variants pass their histogram to SaveRawData. OUTFOR also estimates
''' percentiles with confidence bounds, writes a summary table through FRQTAB and, when PLTOPT &gt;
''' 0, a character plot through FRQPLT. The writers share a pattern: they switch the thread culture
''' to en-US when MainSteps.EXCELcultureOverrideOn is "True", write, then close the streams and
''' restore the culture in Finally.
''' </summary>
Module ModuleShell

    ' modified to Outfor_rer for BINEXP
    Public Function OUTFOR_RER( _
            ByVal NVAL As Integer, _
            ByVal RVAL As Double(,), _
            ByVal TITLE As String, _
            ByVal fileNameRawData As String, _
            ByVal fileNameTEROFLtable As String, _
            ByVal fileNameTEROFLplot As String, _
            ByVal NumBins As Integer, _
            ByVal TABOPT As Integer, _
            ByVal PLTOPT As Integer, _
            ByVal XNAME As String, _
            ByVal NRMAXU As Integer, _
            ByVal NCMAXU As Integer, _
            ByVal ICDF As Integer, _
            ByVal PALPHU As Double _
            ) As Boolean

        ' OUTFOR_RER reads RVAL(ICDF, 0) to RVAL(ICDF, NVAL - 1) and bins them into NumBins equal
        ' intervals. Because an array argument passes its reference even ByVal, the caller's row
        ' is left sorted in descending order after the call. It returns True only when the
        ' statistics, the binning and SaveRawData all succeed.
        Dim XCUT(10) As Double
        ' Increasing ladder of ceilings used only by the bounds check below. A maximum passes if
        ' it is below any entry, so the test reduces to XMAX < X1(29) = 10.
        Dim X1(29) As Double
        X1(0) = 1.0E-21
        X1(1) = 2.5E-21
        X1(2) = 5.0E-21
        X1(3) = 1.0E-20
        X1(4) = 2.5E-20
        X1(5) = 5.0E-20
        X1(6) = 1.0E-19
        X1(7) = 5.0E-19
        X1(8) = 1.0E-18
        X1(9) = 5.0E-18
        X1(10) = 1.0E-17
        X1(11) = 5.0E-17
        X1(12) = 1.0E-16
        X1(13) = 1.0E-15
        X1(14) = 1.0E-14
        X1(15) = 1.0E-13
        X1(16) = 1.0E-12
        X1(17) = 1.0E-11
        X1(18) = 1.0E-10
        X1(19) = 1.0E-9
        X1(20) = 1.0E-8
        X1(21) = 1.0E-7
        X1(22) = 1.0E-6
        X1(23) = 0.00001
        X1(24) = 0.0001
        X1(25) = 0.001
        X1(26) = 0.01
        X1(27) = 0.1
        X1(28) = 1.0
        X1(29) = 10.0

        Try
            ' Starting the result at False means any Exit Function or caught exception reports
            ' failure.
            OUTFOR_RER = False

            ' NumBins is ByVal, so raising it to 10 changes only the local copy. For example, a
            ' request for 4 bins shows the message and then builds 10 bins.
            If NumBins < 10 Then
                MsgBox("Minimum number of bins = 10." + vbLf + "Number of bins changed to 10.")
                NumBins = 10
            End If

            ' VB array bounds are inclusive, so each array has NumBins + 1 entries, indexed 0 to
            ' NumBins. XLIM(k) is the k-th interval edge, and PC(k) and PCC(k) hold the counts for
            ' interval k.
            Dim XLIM(NumBins) As Double
            Dim PC(NumBins) As Double
            Dim PCC(NumBins) As Double

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim NVALX As Double, ANUM As Double
            Dim I As Integer
            Dim J As Integer
            Dim AVG As Double, AMN As Double
            Dim XMIN As Double, XMAX As Double, AMD As Double
            Dim XINT As Double, TEMP As Double, HOLD As Double, SD As Double, CV As Double
            Dim CUMSUM As Double

            '      *      INVERSE NORMAL FUNCTION
            '        X  - VALUE OF RANDOM VARIABLE
            '        M  - NUMBER OF SAMPLES
            '        XM - SAMPLE MEAN
            '        SD - SAMPLE STANDARD DEVIATION

            'C       PERFORMS FREQUENCY ANALYSIS

            Dim SUMZ As Double, SUM2Z As Double
            ' A Double copy of the count keeps the later divisions in floating point instead of
            ' integer arithmetic.
            NVALX = NVAL

            'NVAL is numvals
            'RVAL(1,I) is an array of decay half life values
            SUMZ = 0.0#
            ' XMAX starts at 0, so a row of all-negative values leaves XMAX at 0 rather than at
            ' the true maximum.
            SUM2Z = 0.0#
            XMIN = 1.0E+20
            XMAX = 0.0#
            For I = 0 To NVAL - 1
                SUMZ = SUMZ + RVAL(ICDF, I)
                SUM2Z = SUM2Z + (RVAL(ICDF, I) * RVAL(ICDF, I))
                If (XMIN > RVAL(ICDF, I)) Then
                    XMIN = RVAL(ICDF, I)
                End If
                If (XMAX < RVAL(ICDF, I)) Then
                    XMAX = RVAL(ICDF, I)
                End If
            Next I
            'C       BUBBLE SORT IN DESCENDING ORDER
            For I = 0 To NVAL - 1
                ' Exchange sort: each pass moves the largest remaining value into position I,
                ' giving descending order in O(NVAL²) comparisons. It runs after the sums, so the
                ' statistics do not depend on the input order.
                For J = I + 1 To NVAL - 1
                    If (RVAL(ICDF, J) > RVAL(ICDF, I)) Then
                        HOLD = RVAL(ICDF, I)
                        RVAL(ICDF, I) = RVAL(ICDF, J)
                        RVAL(ICDF, J) = HOLD
                    End If
                Next J
            Next I

            'C       STATISTICS

            AVG = SUMZ / NVALX
            ' Sample standard deviation from running sums: (nΣx² − (Σx)²)/(n(n−1)). For values 1,
            ' 2, 3 this gives (3·14 − 36)/3/2 = 1, so SD = 1. With NVAL = 1 the divisor is zero,
            ' and Double arithmetic gives NaN instead of raising an exception.
            SD = Math.Sqrt((NVALX * SUM2Z - SUMZ * SUMZ) / NVALX / (NVALX - 1.0#))
            AMN = AVG
            ' When the mean is zero or negative, the divisor becomes −SD, so CV comes out as −1
            ' (or NaN when SD is also 0).
            If (AVG <= 0.0#) Then AMN = -SD
            CV = SD / AMN
            'C      CHECK FOR ZERO DATA
            Dim withinBounds As Boolean = False
            ' Stops at the first ladder entry above XMAX. For example, XMAX = 0.003 fails against
            ' 0.001 and passes at X1(26) = 0.01. XMAX = 12 never passes, so the function shows the
            ' message and returns False.
            For I = 0 To 29
                If (XMAX < X1(I)) Then
                    withinBounds = True
                    Exit For
                End If
            Next I
            'Since X1(29) is 10, XMAX of >10 is "high"
            If (Not withinBounds) Then
                MsgBox("Error in function OUTFOR." + vbLf + "Max value greater than allowable bound." + vbLf + "Unable to continue.")
                Exit Function
            End If
            ' AMD and XINT are the upper and lower ends of the binning range, taken from the
            ' observed maximum and minimum.
            AMD = XMAX
            XINT = XMIN

            '  MODIFY CUT OFF VALUES USED TO PLOT

            If (AMD > 1.0E-20) Then
                ' Int rounds toward negative infinity, so AMD = 0.003 gives log10 ≈ −2.52 and ANUM
                ' = −3. Values of 1E-20 or less use 0 to avoid the logarithm of zero.
                ANUM = Int(Math.Log10(AMD))
            Else
                ANUM = 0.0#
            End If
            ' With TEMP fixed at 1, the XCUT values below stay in data units and are not rescaled.
            TEMP = 1.0#

            'C      DEFINE THE RANGE OF THE AXIS

            For I = 0 To 10
                XCUT(I) = (XINT + ((AMD - XINT) / 10.0# * (I - 1))) / TEMP
            Next I


            '      PUT VALUES IN BINS
            '       NumBins - user entered number of bins

            'XLIM is range of data value
            'initialize the range of data range values
            For I = 0 To NumBins
                ' Equal-width edges from minimum to maximum. For example, XINT = 2, AMD = 12 and
                ' NumBins = 10 give edges 2, 3, …, 12. When every value is the same, all edges
                ' coincide.
                XLIM(I) = XINT + ((AMD - XINT) / NumBins * I)
                PC(I) = 0.0#
                PCC(I) = 0.0#
            Next
            ' Counts values at or below the minimum. Each such value stops the interval search at
            ' J = 1, so it adds exactly one.
            CUMSUM = 0.0#
            'C      SORT VALUES INTO CLASS INTERVALS
            For I = 0 To NVAL - 1     'for each simulation value
                ' Label 50 loops J upward until the value is no longer above XLIM(J), or J reaches
                ' NumBins. J therefore ends at the first edge at or above the value. With edges 2
                ' to 12, a value of 4.5 stops at J = 3, covering (4, 5], and the minimum lands in
                ' J = 1. As a result, PC(0) and PCC(0) are never incremented.
                J = 0
50:             J = J + 1               'interval
                If (RVAL(ICDF, I) <= XINT) Then  'CDF
                    CUMSUM = CUMSUM + 1.0#
                End If
                ' The J < NumBins cap sends any value above XLIM(NumBins − 1), including the
                ' maximum, into the last interval.
                If (RVAL(ICDF, I) > XLIM(J) And J < NumBins) Then GoTo 50
                ' Per-interval tally: PC(J) counts the values whose search ended at J.
                PC(J) = PC(J) + 1.0#
                ' Adds this value to every cumulative slot from its interval to the last, so
                ' PCC(k) counts values in intervals 1 to k. The edge test uses XLIM(J) for the
                ' whole loop. A value exactly on its edge therefore adds to PCC only when J =
                ' NumBins.
                For K2 As Integer = J To NumBins
                    If (RVAL(ICDF, I) <> XLIM(J)) Then
                        PCC(K2) = PCC(K2) + 1.0#
                    Else
                        If (J = NumBins) Then PCC(K2) = PCC(K2) + 1.0#
                    End If
                Next
            Next I

            ' Converts counts into percentages of NVAL. For example, 30 of 200 values gives 15.
            ' PCC(NumBins) can reach at most 100.
            For I = 0 To NumBins
                PC(I) = 100.0# * PC(I) / NVALX
                PCC(I) = 100.0# * PCC(I) / NVALX
            Next


            '      SAVE RAW DATA BEFORE SCALING

            If Not SaveRawData(fileNameRawData, TITLE, NumBins, XINT, XLIM, PC, PCC) Then Exit Function

            ' True means the statistics, binning and raw data file all finished.
            OUTFOR_RER = True

        Catch ex As Exception
            ' Reports the exception message through GlobalCatchMessage and swallows it, so the
            ' caller sees only the False result.
            GlobalCatchMessage("", "ModuleShell", "OUTFOR_RER", ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Same pipeline as OUTFOR_RER with 0-based indexing, but with a fixed 70 intervals. It also
    ''' scales the XCUT axis values by a power of ten derived from the maximum.
    ''' </summary>
    Public Function OUTFOR_RER_old( _
            ByVal NVAL As Integer, _
            ByVal RVAL As Double(,), _
            ByVal TITLE As String, _
            ByVal fileNameRawData As String, _
            ByVal fileNameTEROFLtable As String, _
            ByVal fileNameTEROFLplot As String, _
            ByVal TABOPT As Integer, _
            ByVal PLTOPT As Integer, _
            ByVal XNAME As String, _
            ByVal NRMAXU As Integer, _
            ByVal NCMAXU As Integer, _
            ByVal ICDF As Integer, _
            ByVal PALPHU As Double _
            ) As Boolean

        ' Fixed arrays of 71 entries, indices 0 to 70, hold the 70-interval histogram edges and
        ' percentages.
        Dim XCUT(10) As Double

        Dim XLIM(70) As Double
        Dim PC(70) As Double

        Dim PCC(70) As Double
        Dim PCI(70) As Double

        Dim PERC50(2) As Double
        Dim PERC80(2) As Double
        Dim PERC90(2) As Double
        Dim PERC95(2) As Double

        ' Same ceiling ladder as in OUTFOR_RER: only a maximum below 10 passes the check.
        Dim X1(29) As Double
        X1(0) = 1.0E-21
        X1(1) = 2.5E-21
        X1(2) = 5.0E-21
        X1(3) = 1.0E-20
        X1(4) = 2.5E-20
        X1(5) = 5.0E-20
        X1(6) = 1.0E-19
        X1(7) = 5.0E-19
        X1(8) = 1.0E-18
        X1(9) = 5.0E-18
        X1(10) = 1.0E-17
        X1(11) = 5.0E-17
        X1(12) = 1.0E-16
        X1(13) = 1.0E-15
        X1(14) = 1.0E-14
        X1(15) = 1.0E-13
        X1(16) = 1.0E-12
        X1(17) = 1.0E-11
        X1(18) = 1.0E-10
        X1(19) = 1.0E-9
        X1(20) = 1.0E-8
        X1(21) = 1.0E-7
        X1(22) = 1.0E-6
        X1(23) = 0.00001
        X1(24) = 0.0001
        X1(25) = 0.001
        X1(26) = 0.01
        X1(27) = 0.1
        X1(28) = 1.0
        X1(29) = 10.0

        Try
            ' Starts at False, so early exits and exceptions report failure.
            OUTFOR_RER_old = False

            '  FREQUENCY PLOT CALCULATIONS

            '     PURPOSE
            '     -------

            '     CALLED FROM SIMULATION PROGRAM TO SAVE AMOUNT


            '     PARAMETER LIST
            '     --------------

            '     NVAL   INTEGER NUMBER OF MONTECARLO SIMULATION RUNS
            '     RVAL   REAL ARRAY CONTAINING MC SIMULATION VALUES

            '            RVAL (I,N)  1 - amount
            '                        2 - % at 20o C
            '                        3 - solubility mg/L
            '     XNAME  CHARACTER VARIABLES FOR AXIS LABELS

            Dim NVALX, ANUM As Double
            Dim I, J As Integer
            Dim AVG, AMN, XMIN, XMAX, AMD As Double
            Dim XINT, TEMP, HOLD, CUMSUM As Double

            '      *      INVERSE NORMAL FUNCTION
            '        X  - VALUE OF RANDOM VARIABLE
            '        M  - NUMBER OF SAMPLES
            '        XM - SAMPLE MEAN
            '        SD - SAMPLE STANDARD DEVIATION

            'C       PERFORMS FREQUENCY ANALYSIS

            Dim SUMZ, SUM2Z, SDX As Double
            Dim CVX As Double

            NVALX = NVAL


            SUMZ = 0.0#
            SUM2Z = 0.0#
            XMIN = 1.0E+20
            XMAX = 0.0#
            ' Single pass over the row that accumulates Σx and Σx² and tracks the extremes; the
            ' sort happens afterwards.
            For I = 0 To NVAL - 1
                SUMZ = SUMZ + RVAL(ICDF, I)
                SUM2Z = SUM2Z + (RVAL(ICDF, I) * RVAL(ICDF, I))
                If (XMIN > RVAL(ICDF, I)) Then
                    XMIN = RVAL(ICDF, I)
                End If
                If (XMAX < RVAL(ICDF, I)) Then
                    XMAX = RVAL(ICDF, I)
                End If
            Next I
            'C       BUBBLE SORT IN DESCENDING ORDER
            For I = 0 To NVAL - 1
                ' Sorts the caller's row into descending order in place, using the same exchange
                ' sort as OUTFOR_RER.
                For J = I + 1 To NVAL - 1
                    If (RVAL(ICDF, J) > RVAL(ICDF, I)) Then
                        HOLD = RVAL(ICDF, I)
                        RVAL(ICDF, I) = RVAL(ICDF, J)
                        RVAL(ICDF, J) = HOLD
                    End If
                Next J
            Next I

            'C       STATISTICS

            AVG = SUMZ / NVALX
            ' Same running-sum sample standard deviation as in OUTFOR_RER; a single value yields
            ' NaN.
            SDX = Math.Sqrt((NVALX * SUM2Z - SUMZ * SUMZ) / NVALX / (NVALX - 1.0#))
            AMN = AVG
            If (AVG <= 0.0#) Then AMN = -SDX
            CVX = SDX / AMN
            'C      CHECK FOR ZERO DATA

            Dim withinBounds As Boolean = False
            ' Bounds check against the ladder: a maximum of 10 or more shows the message and
            ' returns False.
            For I = 0 To 29
                If (XMAX < X1(I)) Then
                    withinBounds = True
                    Exit For
                End If
            Next I
            'Since X1(29) is 10, XMAX of >10 is "high"
            If (Not withinBounds) Then
                MsgBox("Error in function OUTFOR." + vbLf + "Max value greater than allowable bound." + vbLf + "Unable to continue.")
                Exit Function
            End If
            AMD = XMAX
            XINT = XMIN

            '  MODIFY CUT OFF VALUES USED TO PLOT

            If (AMD > 1.0E-20) Then
                ' For example, AMD = 0.003 gives ANUM = −3 and AMD = 250 gives ANUM = 2.
                ANUM = Int(Math.Log10(AMD))
            Else
                ANUM = 0.0#
            End If
            ' TEMP = 10^ANUM is the scale divisor for XCUT. With AMD = 0.003, TEMP = 0.001, so a
            ' maximum of 0.003 appears as 3.
            TEMP = 10.0# ^ ANUM

            'C      DEFINE THE RANGE OF THE AXIS

            For I = 0 To 10
                XCUT(I) = (XINT + ((AMD - XINT) / 10.0# * (I - 1))) / TEMP
            Next I

            '      DEFINE THE RANGE OF THE HIST

            For I = 0 To 70
                ' Seventy equal steps across the range. For example, XINT = 0 and AMD = 7 give
                ' edges 0, 0.1, …, 7.
                XLIM(I) = XINT + ((AMD - XINT) / 70.0# * I)
                PC(I) = 0.0
                PCC(I) = 0.0
            Next I
            CUMSUM = 0.0#

            '      PLACE THE DATA INTO THE INTERVALS FOR THE HIST

            For I = 0 To NVAL - 1
                ' Same interval search as OUTFOR_RER, capped at interval 70. The cumulative rule
                ' still applies: a value exactly on a lower edge adds to PCC only in the last
                ' interval.
                J = 0
50:             J = J + 1
                If (RVAL(ICDF, I) <= XINT) Then CUMSUM = CUMSUM + 1.0#
                If (RVAL(ICDF, I) > XLIM(J) And J < 70) Then GoTo 50
                PC(J) = PC(J) + 1.0#
                For K2 As Integer = J To 70
                    If (RVAL(ICDF, I) <> XLIM(J)) Then
                        PCC(K2) = PCC(K2) + 1.0#
                    Else
                        If (J = 70) Then PCC(K2) = PCC(K2) + 1.0#
                    End If
                Next K2
            Next I

            ' Converts the 71 count slots into percentages of NVAL.
            For I = 0 To 70
                PC(I) = 100.0# * PC(I) / NVALX
                PCC(I) = 100.0# * PCC(I) / NVALX
            Next I


            '      SAVE RAW DATA BEFORE SCALING
            If Not SaveRawData(fileNameRawData, TITLE, 70, XINT, XLIM, PC, PCC) Then Exit Function

            ' Reached only after SaveRawData succeeds.
            OUTFOR_RER_old = True

        Catch ex As Exception
            ' Exceptions are reported by name and leave the result False.
            GlobalCatchMessage("", "ModuleShell", "OUTFOR_RER_old", ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' A 1-based version: it reads RVAL(ICDF, 1) to RVAL(ICDF, NVAL), so the row must have an index
    ''' NVAL, and index 0 is neither read nor sorted. Beyond the 70-interval histogram, it derives
    ''' 50th, 80th, 90th and 95th percentiles with PALPHU-percent bounds. It then regroups the
    ''' intervals into ten coarse bins and writes the raw data file, the table and, optionally, the
    ''' plot.
    ''' </summary>
    Public Function OUTFOR( _
            ByVal NVAL As Integer, _
            ByVal RVAL As Double(,), _
            ByVal TITLE As String, _
            ByVal fileNameRawData As String, _
            ByVal fileNameTEROFLtable As String, _
            ByVal fileNameTEROFLplot As String, _
            ByVal TABOPT As Integer, _
            ByVal PLTOPT As Integer, _
            ByVal XNAME As String, _
            ByVal NRMAXU As Integer, _
            ByVal NCMAXU As Integer, _
            ByVal ICDF As Integer, _
            ByVal PALPHU As Double _
            ) As Boolean


        ' Only indices 1 to 11 are filled. These are the eleven x-axis values that FRQPLT reads as
        ' XLAB(1) to XLAB(11).
        Dim XCUT(11) As Double

        ' Indices 1 to 70 hold fine interval data. PC is later reused for ten coarse bins, and PCI
        ' receives the cumulative percentages.
        Dim XLIM(70) As Double
        Dim PC(70) As Double
        Dim PCC(70) As Double
        Dim PCI(70) As Double
        ' In each PERC array, index 1 is the percentile value and indices 2 and 3 are the lower
        ' and upper confidence values; index 0 is unused.
        Dim PERC80(3) As Double
        Dim PERC50(3) As Double
        Dim PERC90(3) As Double
        Dim PERC95(3) As Double
        ' Shifted by one place with X1(0) = 0, so the 1-based check loop tests the same 30
        ' ceilings as the other variants.
        Dim X1(30) As Double

        X1(0) = 0.0
        X1(1) = 1.0E-21
        X1(2) = 2.5E-21
        X1(3) = 5.0E-21
        X1(4) = 1.0E-20
        X1(5) = 2.5E-20
        X1(6) = 5.0E-20
        X1(7) = 1.0E-19
        X1(8) = 5.0E-19
        X1(9) = 1.0E-18
        X1(10) = 5.0E-18
        X1(11) = 1.0E-17
        X1(12) = 5.0E-17
        X1(13) = 1.0E-16
        X1(14) = 1.0E-15
        X1(15) = 1.0E-14
        X1(16) = 1.0E-13
        X1(17) = 1.0E-12
        X1(18) = 1.0E-11
        X1(19) = 1.0E-10
        X1(20) = 1.0E-9
        X1(21) = 1.0E-8
        X1(22) = 1.0E-7
        X1(23) = 1.0E-6
        X1(24) = 0.00001
        X1(25) = 0.0001
        X1(26) = 0.001
        X1(27) = 0.01
        X1(28) = 0.1
        X1(29) = 1.0
        X1(30) = 10.0


        Try

            ' Starts at False, so every exit before the end reports failure.
            OUTFOR = False


            '  FREQUENCY PLOT CALCULATIONS

            '     PURPOSE
            '     -------

            '     CALLED FROM SIMULATION PROGRAM TO SAVE AMOUNT


            '     PARAMETER LIST
            '     --------------

            '     NVAL   INTEGER NUMBER OF MONTECARLO SIMULATION RUNS
            '     RVAL   REAL ARRAY CONTAINING MC SIMULATION VALUES

            '            RVAL (I,N)  1 - amount
            '                        2 - % at 20o C
            '                        3 - solubility mg/L
            '     XNAME  CHARACTER VARIABLES FOR AXIS LABELS

            Dim NVALX, ANUM As Double

            Dim I, NUMVAL, J, NI, LX As Integer
            Dim AVG, AMN, XMIN, XMAX, AMD As Double
            Dim XINT, TEMP, HOLD As Double

            '      *      INVERSE NORMAL FUNCTION
            '        X  - VALUE OF RANDOM VARIABLE
            '        M  - NUMBER OF SAMPLES
            '        XM - SAMPLE MEAN
            '        SD - SAMPLE STANDARD DEVIATION

            Dim SUMZ, SUM2Z, SDX As Double
            Dim CVX As Double
            Dim ALPHA, T2, RCC, GDR As Double
            Dim CUMSUM, PCVALUE, PCMAX As Double

            'C       PERFORMS FREQUENCY ANALYSIS

            NUMVAL = 0
            NVALX = NVAL
            SUMZ = 0.0#
            SUM2Z = 0.0#
            XMIN = 1.0E+20
            XMAX = 0.0#
            ' The 1-based sums and extremes cover RVAL(ICDF, 1) to RVAL(ICDF, NVAL).
            For I = 1 To NVAL
                SUMZ = SUMZ + RVAL(ICDF, I)
                SUM2Z = SUM2Z + (RVAL(ICDF, I) * RVAL(ICDF, I))
                If (XMIN > RVAL(ICDF, I)) Then
                    XMIN = RVAL(ICDF, I)
                End If
                If (XMAX < RVAL(ICDF, I)) Then
                    XMAX = RVAL(ICDF, I)
                End If
            Next

            'C       BUBBLE SORT IN DESCENDING ORDER

            For I = 1 To NVAL
                ' After this sort, RVAL(ICDF, 1) is the largest value. A position counted from the
                ' top therefore marks the value that roughly that share of the runs equal or
                ' exceed.
                For J = I + 1 To NVAL
                    If (RVAL(ICDF, J) > RVAL(ICDF, I)) Then
                        HOLD = RVAL(ICDF, I)
                        RVAL(ICDF, I) = RVAL(ICDF, J)
                        RVAL(ICDF, J) = HOLD
                    End If
                Next
            Next

            'C       STATISTICS

            ALPHA = (1.0# - PALPHU * 0.01) / 2.0#
            ' ALPHA is the one-sided tail left outside a PALPHU-percent interval; for PALPHU = 95
            ' it is 0.025. Values above 0.5 are folded back below 0.5.
            If (ALPHA > 0.5) Then ALPHA = 1.0# - ALPHA
            ' These three steps compute t = sqrt(ln(1/α²)), the argument of the rational
            ' approximation to the upper normal quantile on the next line.
            T2 = 1.0# / (ALPHA * ALPHA)
            RCC = Math.Log(T2)
            RCC = Math.Sqrt(RCC)
            ' GDR approximates z for the tail ALPHA. For α = 0.025, t ≈ 2.716, the correction is
            ' 3.0425 / 4.0257 ≈ 0.756, and GDR ≈ 1.960.
            GDR = RCC - (2.30753 + 0.27061 * RCC) / (1.0# + 0.99229 * RCC + 0.04481 * (RCC * RCC))
            ' The percentile sits at rank NINT(NVAL·(1 − p)) from the top; for the 50th percentile
            ' that is half of NVAL. Samples too small for that rank use the top value.
            If (NVAL >= 2) Then
                NI = NINT(NVAL * 50.0# / 100.0#)
            Else
                NI = 1
            End If
            PERC50(1) = RVAL(ICDF, NI)
            ' Normal approximation for an order statistic: a rank from the bottom of 1 + Int(pn ∓
            ' z·sqrt(np(1 − p))), converted to a position from the top by NVAL − NI + 1. For n =
            ' 100, p = 0.5 and z = 1.96: 50 − 9.8 → NI = 41 → position 60, the smaller bound.
            NI = 1 + Int(0.5 * NVAL - GDR * Math.Sqrt(0.5 * NVAL * 0.5))
            PERC50(2) = RVAL(ICDF, NVAL - NI + 1)
            ' The upper rank is capped at NVAL. For n = 100: 50 + 9.8 → NI = 60 → position 41, the
            ' larger value, since the row is descending.
            NI = Math.Min(NVAL, CInt(1 + Int(0.5 * NVAL + GDR * Math.Sqrt(0.5 * NVAL * 0.5))))
            PERC50(3) = RVAL(ICDF, NVAL - NI + 1)
            ' For the 80th percentile, the rank from the top is 20% of NVAL; fewer than 5 values
            ' fall back to the maximum. For n = 100, PERC80(1) = RVAL(ICDF, 20).
            If (NVAL >= 5) Then
                NI = NINT(NVAL * 20.0# / 100.0#)
            Else
                NI = 1
            End If
            PERC80(1) = RVAL(ICDF, NI)
            ' The factor after 0.8·NVAL is 1 − 0.8 evaluated in Double, so the square root is
            ' sqrt(np(1 − p)). For n = 100: 80 − 1.96·4 = 72.16, so NI = 73 and the lower bound
            ' sits at position 28 from the top.
            NI = 1 + Int(0.8 * NVAL - GDR * Math.Sqrt(0.8 * NVAL * 0.19999999999999996))
            PERC80(2) = RVAL(ICDF, NVAL - NI + 1)
            NI = Math.Min(NVAL, CInt(1 + Int(0.8 * NVAL + GDR * Math.Sqrt(0.8 * NVAL * 0.19999999999999996))))
            PERC80(3) = RVAL(ICDF, NVAL - NI + 1)
            ' The 90th percentile uses rank 10% of NVAL from the top; fewer than 10 values use the
            ' maximum.
            If (NVAL >= 10) Then
                NI = NINT(NVAL * 10.0# / 100.0#)
            Else
                NI = 1
            End If
            PERC90(1) = RVAL(ICDF, NI)
            NI = 1 + Int(0.9 * NVAL - GDR * Math.Sqrt(0.9 * NVAL * 0.09999999999999998))
            PERC90(2) = RVAL(ICDF, NVAL - NI + 1)
            NI = Math.Min(NVAL, CInt(1 + Int(0.9 * NVAL + GDR * Math.Sqrt(0.9 * NVAL * 0.09999999999999998))))
            PERC90(3) = RVAL(ICDF, NVAL - NI + 1)
            ' The 95th percentile uses rank 5% of NVAL from the top; fewer than 20 values use the
            ' maximum.
            If (NVAL >= 20) Then
                NI = NINT(NVAL * 5.0# / 100.0#)
            Else
                NI = 1
            End If
            PERC95(1) = RVAL(ICDF, NI)
            NI = 1 + Int(0.95 * NVAL - GDR * Math.Sqrt(0.95 * NVAL * 0.050000000000000044))
            PERC95(2) = RVAL(ICDF, NVAL - NI + 1)
            NI = Math.Min(NVAL, CInt(1 + Int(0.95 * NVAL + GDR * Math.Sqrt(0.95 * NVAL * 0.050000000000000044))))
            PERC95(3) = RVAL(ICDF, NVAL - NI + 1)
            AVG = SUMZ / NVALX
            ' Same running-sum sample standard deviation as in the other variants; NVAL = 1 yields
            ' NaN.
            SDX = Math.Sqrt((NVALX * SUM2Z - SUMZ * SUMZ) / NVALX / (NVALX - 1.0#))
            AMN = AVG
            If (AVG <= 0.0#) Then AMN = -SDX
            CVX = SDX / AMN
            'C      CHECK FOR ZERO DATA
            I = 0
            Dim withinBounds As Boolean = False
            ' Tests the same 30 ceilings as the 0-based variants, skipping X1(0). A maximum of 10
            ' or more fails.
            For I = 1 To 30
                If (XMAX < X1(I)) Then
                    withinBounds = True
                    Exit For
                End If
            Next
            If (Not withinBounds) Then
                MsgBox("Error in function OUTFOR." + vbLf + "Max value greater than allowable bound." + vbLf + "Unable to continue.")
                Exit Function

            End If
            ' AMD and XINT bound the histogram range, running from the observed minimum to the
            ' observed maximum.
            AMD = XMAX
            ' This value is passed to FRQPLT as IWRTX. It selects the layout that prints all
            ' eleven x-axis values.
            LX = 8
            XINT = XMIN
            '      MODIFY CUT OFF VALUES USED TO PLOT

            If (AMD > 1.0E-20) Then
                ' ANUM is the floored decimal exponent of the maximum, for example −3 for 0.003.
                ' Tiny or zero maxima use 0.
                ANUM = Int(Math.Log10(AMD))
            Else
                ANUM = 0.0#
            End If
            ' FRQPLT prints this divisor as the scale factor for the axis values.
            TEMP = 10.0# ^ ANUM
            'C      DEFINE THE RANGE OF THE AXIS
            For I = 1 To 11
                ' XCUT(1) is the minimum and XCUT(11) the maximum, both divided by TEMP. For
                ' example, XINT = 0 and AMD = 0.003 give 0, 0.3, …, 3.
                XCUT(I) = (XINT + ((AMD - XINT) / 10.0# * (I - 1))) / TEMP
            Next
            'C      DEFINE THE RANGE OF THE HIST
            For I = 1 To 70
                ' XLIM(0) is never assigned and keeps its default of 0. SaveRawData still prints
                ' it as the first row.
                XLIM(I) = XINT + ((AMD - XINT) / 70.0# * I)
                PC(I) = 0.0#
                PCC(I) = 0.0#
            Next

            ' Counts values at or below the minimum; the running total is kept in CUMSUM.
            CUMSUM = 0.0#
            'C      PLACE THE DATA INTO THE INTERVALS FOR THE HIST

            For I = 1 To NVAL
                ' Same interval search as the other variants. Here only cumulative counts are
                ' kept; PC is filled later from PCC.
                J = 0
50:             J = J + 1
                If (RVAL(ICDF, I) <= XINT) Then CUMSUM = CUMSUM + 1.0#
                If (RVAL(ICDF, I) > XLIM(J) And J < 70) Then GoTo 50
                ' After this loop, PCC(k) is the number of values at or below edge k. The rule for
                ' values lying exactly on an edge is the same as in OUTFOR_RER.
                For J2 As Integer = J To 70
                    If (RVAL(ICDF, I) <> XLIM(J)) Then
                        PCC(J2) = PCC(J2) + 1.0#
                    Else
                        If (J = 70) Then PCC(J2) = PCC(J2) + 1.0#
                    End If
                Next J2
            Next I

            ' Turns cumulative counts into two complementary percentages.
            For J = 1 To 70
                ' PCC becomes the percentage of runs above edge J. For example, with NVAL = 100
                ' and 30 values at or below XLIM(7), PCC(7) = 70.
                PCC(J) = 100.0# - (PCC(J) / NVALX * 100.0#)
                ' PCI keeps the percentage at or below each edge, 30 in the example above.
                PCI(J) = 100.0# - PCC(J)
            Next J

            ' PCVALUE = 100 is the exceedance percentage at the minimum. FRQTAB prints it as the
            ' first table row.
            PCVALUE = 100.0#
            ' Every seven fine intervals form one coarse bin. Coarse bin 1 is the share from the
            ' minimum up to edge 7.
            PC(1) = PCVALUE - PCC(7)
            Dim J1 As Integer
            ' Coarse bin k is the difference in exceedance between edges 7(k − 1) and 7k. For
            ' example, PCC(7) = 70 and PCC(14) = 45 give PC(2) = 25.
            For J = 14 To 70 Step 7
                ' Because J is a multiple of 7, J / 7 is exact and J1 runs from 2 to 10.
                J1 = CInt(J / 7.0#)
                PC(J1) = PCC(J - 7) - PCC(J)
            Next
            ' PCMAX is the largest coarse-bin percentage. FRQPLT uses it to choose the top of the
            ' frequency axis.
            PCMAX = 0.0#
            For J = 1 To 10
                If (PCMAX < PC(J)) Then PCMAX = PC(J)
            Next
            ' Writes the ten coarse-bin percentages alongside the cumulative percentages PCI.
            ' Entries 11 to 70 of PC keep their initial 0.
            If Not SaveRawData(fileNameRawData, TITLE, 70, XINT, XLIM, PC, PCI) Then Exit Function

            '      WRITE THE NORMAL TABLE

            If Not FRQTAB(fileNameTEROFLtable, PCC, PC, XINT, XLIM, PCVALUE, AVG, SDX, CVX, XMIN, _
                XMAX, TITLE, PERC80, PERC50, PERC90, PERC95, NVAL, PALPHU) Then Exit Function

            '      WRITE THE NORMAL PLOT IF SELECTED
            If (PLTOPT > 0) Then
                ' PCI is passed as FRQPLT's cumulative series and PC as its bars. XCUT supplies
                ' the axis labels, LX the label layout and TEMP the printed scale factor.
                If Not FRQPLT(PLTOPT, fileNameTEROFLplot, TITLE, PCMAX, PCI, PC, XCUT, LX, TEMP, XNAME) Then Exit Function
            End If

            ' Reached only when the raw data file, the table and any requested plot were all
            ' written.
            OUTFOR = True
        Catch ex As Exception
            ' Any exception is reported and the result stays False.
            GlobalCatchMessage("", "ModuleShell", "OUTFOR", ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Rounds half away from zero. For example, 2.5 becomes 3, −2.5 becomes −3 and 2.4 becomes 2.
    ''' Fix truncates toward zero after the ±0.5 shift.
    ''' </summary>
    Public Function NINT(ByVal ARG As Double) As Integer
        If (ARG > 0.0) Then NINT = CInt(Fix(ARG + 0.5))
        If (ARG = 0.0) Then NINT = 0
        If (ARG < 0.0) Then NINT = CInt(Fix(ARG - 0.5))
    End Function

    '  DISPLAY RAW DATA BEFORE TEROFL PROCESSING

    Public Function SaveRawData(ByVal fileNameRawData As String, ByVal TITLE As String, ByVal dataCount As Integer, ByVal AMN As Double, _
        ByVal XLIM() As Double, ByVal PC() As Double, ByVal PCC() As Double) As Boolean
        ' Writes a title, an intercept line and dataCount + 1 comma-separated rows, indices 0 to
        ' dataCount. Each array passed in must therefore have at least that many entries. The AMN
        ' parameter is printed as the x-axis intercept; the callers pass the data minimum.
        Dim fstream As IO.FileStream = Nothing
        Dim fwriter As IO.StreamWriter = Nothing
        Dim I As Integer
        SaveRawData = False
        ' The culture is captured before any change so that Finally can restore it. Both the
        ' switch and the restore depend on the same string flag being "True".
        Dim savedCultureInfo As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        Try
            If MainSteps.EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            End If
            ' FileMode.Create replaces any existing file with the same name.
            fstream = New IO.FileStream(fileNameRawData, IO.FileMode.Create)
            fwriter = New IO.StreamWriter(fstream)
            fwriter.WriteLine(" ")
            fwriter.WriteLine("     {0}", TITLE)
            ' Str always writes a period as the decimal separator, while Format follows the
            ' current culture. The en-US override keeps the "E" column consistent with the other
            ' columns.
            fwriter.WriteLine("     X-Axis intercept = {0}", Str(AMN))
            fwriter.WriteLine(" Bin Count,  Tic Marker,    PDF,     CDF")
            For I = 0 To dataCount
                ' Each row holds the index, the edge in scientific format, and the interval and
                ' cumulative percentages.
                fwriter.WriteLine("{0},{1},{2},{3}", I, Format(XLIM(I), "E"), Str(PC(I)), Str(PCC(I)))
            Next
            SaveRawData = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleShell", "SaveRawData", ex.Message)
        Finally
            ' Closing the writer flushes buffered text; the stream is closed afterwards as well.
            ' Both happen even after an exception.
            If fwriter IsNot Nothing Then fwriter.Close()
            If fstream IsNot Nothing Then fstream.Close()
            If MainSteps.EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = savedCultureInfo
            End If
        End Try
    End Function

    ''' <summary>
    ''' Draws the plot as an 80-column by 21-row grid IST(column, row), with row 1 at the top, and
    ''' writes one quoted line per row. It then writes the x-axis values, the scale factor and the
    ''' axis name. By the code, PLTOPT = 1 draws only the frequency bars, PLTOPT = 3 draws the bars
    ''' and then a cumulative curve in a second pass, and any other value draws only the cumulative
    ''' curve.
    ''' </summary>
    Public Function FRQPLT( _
        ByVal PLTOPT As Integer, _
        ByVal fileNameTEROFLplot As String, _
        ByVal TITLE As String, _
        ByVal YMAX As Double, _
        ByVal PCC() As Double, _
        ByVal PC() As Double, _
        ByVal XLAB() As Double, _
        ByVal IWRTX As Integer, _
        ByVal FACTOR As Double, _
        ByVal XNAME As String) As Boolean

        '  SUBROUTINE PURPOSE

        '     PLOTS THE FREQUENCY AND CUMULATIVE DISTRIBUTION OF THE GIVEN
        '     DISTRIBUTION

        '  PARAMETER LIST

        '     PLTOPT - Integer         1 = Cumulative only,
        '                              2 = Frequency only,
        '                              3 = Both

        '                              If PLTOPT < 0 calculations are
        '                              done but no plot is drawn.
        '     fileNameTEROFLplot - String  Output File Name
        '     TITLE  - CHAR            Doucument title line
        '     YMAX   - Real            Maximum frequency value
        '     PCC    - Real            Cumulative frequency
        '     PC     - Real            Percentage
        '     XLAB   - Real            X-Axis values
        '     IWRTX  - Integer         Controls how X-Values are written out
        '     FACTOR - Real            Scaling factor
        '     XNAME  - CHAR*40         X-axis Name

        Dim IST(80, 21) As String

        ' Blank cell filler, used to clear the grid and to start each output line.
        Dim TAB As String = " "
        Dim ISTSTR As String = "!"
        Dim ISTDSH As String = "-"
        Dim ISTPLS As String = "+"
        Dim ISTAST As String = "*"
        Dim ISTPCT As String = "%"
        Dim ISTF As String = "F"
        Dim ISTT As String = "T"
        Dim ISTI As String = "I"
        Dim ISTM As String = "M"
        Dim ISTE As String = "E"
        Dim ISTC As String = "C"
        Dim ISTN As String = "N"
        Dim ISTR As String = "R"
        Dim ISTV As String = "V"
        Dim ISTA As String = "A"
        Dim ISTL As String = "L"
        Dim ISTQ As String = "Q"
        Dim ISTU As String = "U"
        Dim ISTY As String = "Y"

        ' Digit strings used to spell the y-axis tick labels one character per cell. Note that
        ' ISTCCC8 holds "8".
        Dim ISTCCC1 As String = "0"
        Dim ISTCCC2 As String = "1"
        Dim ISTCCC3 As String = "2"
        Dim ISTCCC4 As String = "3"
        Dim ISTCCC5 As String = "4"
        Dim ISTCCC6 As String = "5"
        Dim ISTCCC7 As String = "6"
        Dim ISTCCC8 As String = "8"

        Dim PLOPT As String


        FRQPLT = False

        Dim fstream As IO.FileStream = Nothing
        Dim fwriter As IO.StreamWriter = Nothing
        Dim savedCultureInfo As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        Try
            If MainSteps.EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            End If


            fstream = New IO.FileStream(fileNameTEROFLplot, IO.FileMode.Create)
            fwriter = New IO.StreamWriter(fstream)

            Dim I As Integer
            Dim J As Integer
            Dim K As Integer
            Dim IY As Integer
            Dim IDEC As Integer
            Dim LX As Integer
            Dim LY As Integer
            Dim LJ As Integer
            Dim X2 As Double
            Dim lineCount As Integer
            Dim passCount As Integer

            passCount = 1
            ' lineCount = 1 means frequency bars and 2 means the cumulative curve. passCount = 2
            ' makes the drawing code run twice.
            If (PLTOPT = 1) Or (PLTOPT = 3) Then
                lineCount = 1
                If (PLTOPT = 3) Then passCount = 2
            Else
                lineCount = 2
            End If

            '      BLANK OUT INDEX ARRAY
10:         For I = 1 To 80
                ' The GoTo 10 at the end of a pass re-enters here, so the grid is cleared before
                ' the second pass draws.
                For K = 1 To 21
                    IST(I, K) = TAB
                Next K
            Next I

            ' Picks the top of the y-axis. Frequency plots use the smallest of 10, 25, 50 or 100
            ' that exceeds YMAX, for example YMAX = 18 gives 25. Cumulative plots always use 100.
            ' IDEC selects the matching tick labels.
            If (lineCount = 1) Then
                If (YMAX < 10.0) Then
                    X2 = 10.0
                    IDEC = 1
                Else
                    If (YMAX < 25.0) Then
                        X2 = 25.0
                        IDEC = 2
                    Else

                        If (YMAX < 50.0) Then
                            X2 = 50.0
                            IDEC = 3
                        Else
                            X2 = 100.0
                            IDEC = 4
                        End If
                    End If
                End If
            Else
                X2 = 100.0
                IDEC = 4
            End If

            '      YAXIS

            For I = 8 To 76
                ' Dashed horizontal lines on rows 1, 5, 9, 13, 17 and 21. Each 4-row step is one
                ' fifth of X2.
                IST(I, 1) = ISTDSH
                IST(I, 5) = ISTDSH
                IST(I, 9) = ISTDSH
                IST(I, 13) = ISTDSH
                IST(I, 17) = ISTDSH
                IST(I, 21) = ISTDSH
            Next I

            ' A '+' every 7 columns from 7 to 77, so each of the 10 coarse bins spans 7 columns.
            For I = 7 To 77 Step 7
                IST(I, 1) = ISTPLS
                IST(I, 5) = ISTPLS
                IST(I, 9) = ISTPLS
                IST(I, 13) = ISTPLS
                IST(I, 17) = ISTPLS
                IST(I, 21) = ISTPLS
            Next I

            ' Vertical borders at columns 7 and 77, joined to the grid lines by '+' on the next
            ' loop.
            For I = 2 To 20
                IST(7, I) = ISTSTR
                IST(77, I) = ISTSTR
            Next I

            For I = 1 To 21 Step 4
                IST(7, I) = ISTPLS
                IST(77, I) = ISTPLS
            Next I


            '      WRITE OUT DATA VALUES

            If (lineCount = 1) Then
                ' The plot draws 10 coarse bars or 70 fine cumulative points.
                LJ = 10
            Else
                LJ = 70
            End If

            For I = 1 To LJ
                If (lineCount = 1) Then
                    ' A bar is centred in its 7-column bin, at column 7I + 4.
                    IY = I * 7 + 4
                    ' Maps a percentage to a row: 0 gives row 21, the bottom, and X2 gives row 1.
                    ' For example, PC = 12.5 with X2 = 25 gives CInt(11.499999) = 11. The bar
                    ' fills rows LY to 21.
                    LY = CInt(21 + 0.499999 - PC(I) * 20.0 / X2)
                    LX = 21
                Else
                    IY = 7 + I
                    LY = CInt(21 + 0.499999 - PCC(I) * 20.0 / X2)
                    LX = LY
                End If
                ' A negative percentage would place the point below the bottom row. The function
                ' shows a message and returns False; Finally still closes the partly written file.
                If (LY > 21) Then
                    MsgBox("Error (index too large):  LY > 21,     LY = " + Str(LY))
                    Exit Function
                End If

                For J = LY To LX
                    IST(IY, J) = ISTAST
                Next J
            Next I

            If (lineCount = 1) Then
                ' Writes the axis title vertically down column 1, because the first index of IST
                ' is the column: "FREQUENCY %" in rows 6 to 16, or "CUMULATIVE FREQUENCY" in rows
                ' 1 to 20.
                IST(1, 6) = ISTF
                IST(1, 7) = ISTR
                IST(1, 8) = ISTE
                IST(1, 9) = ISTQ
                IST(1, 10) = ISTU
                IST(1, 11) = ISTE
                IST(1, 12) = ISTN
                IST(1, 13) = ISTC
                IST(1, 14) = ISTY
                IST(1, 16) = ISTPCT
            Else
                IST(1, 1) = ISTC
                IST(1, 2) = ISTU
                IST(1, 3) = ISTM
                IST(1, 4) = ISTU
                IST(1, 5) = ISTL
                IST(1, 6) = ISTA
                IST(1, 7) = ISTT
                IST(1, 8) = ISTI
                IST(1, 9) = ISTV
                IST(1, 10) = ISTE
                IST(1, 12) = ISTF
                IST(1, 13) = ISTR
                IST(1, 14) = ISTE
                IST(1, 15) = ISTQ
                IST(1, 16) = ISTU
                IST(1, 17) = ISTE
                IST(1, 18) = ISTN
                IST(1, 19) = ISTC
                IST(1, 20) = ISTY
            End If

            '      PUT YAXIS TICK LABELS ON PLOT

            IST(5, 21) = ISTCCC1
            ' Tick labels sit in columns 3 to 5 on the grid rows, counting down to 0 at row 21.
            ' For IDEC = 1 they read 10, 8, 6, 4, 2; for IDEC = 2 they read 25, 20, 15, 10, 5; for
            ' IDEC = 3 they read 50, 40, 30, 20, 10.
            If (IDEC = 1) Then
                IST(4, 1) = ISTCCC2
                IST(5, 1) = ISTCCC1
                IST(5, 5) = ISTCCC8
                IST(5, 9) = ISTCCC7
                IST(5, 13) = ISTCCC5
                IST(5, 17) = ISTCCC3
            ElseIf (IDEC = 2) Then
                IST(4, 1) = ISTCCC3
                IST(5, 1) = ISTCCC6
                IST(4, 5) = ISTCCC3
                IST(5, 5) = ISTCCC1
                IST(4, 9) = ISTCCC2
                IST(5, 9) = ISTCCC6
                IST(4, 13) = ISTCCC2
                IST(5, 13) = ISTCCC1
                IST(5, 17) = ISTCCC6
            ElseIf (IDEC = 3) Then
                IST(4, 1) = ISTCCC6
                IST(5, 1) = ISTCCC1
                IST(4, 5) = ISTCCC5
                IST(5, 5) = ISTCCC1
                IST(4, 9) = ISTCCC4
                IST(5, 9) = ISTCCC1
                IST(4, 13) = ISTCCC3
                IST(5, 13) = ISTCCC1
                IST(4, 17) = ISTCCC2
                IST(5, 17) = ISTCCC1
            Else
                '        Default to IDEC = 4
                IST(3, 1) = ISTCCC2
                ' The three-digit top label "100" uses column 3; the rows below it read 80, 60, 40
                ' and 20.
                IST(4, 1) = ISTCCC1
                IST(5, 1) = ISTCCC1
                IST(4, 5) = ISTCCC8
                IST(5, 5) = ISTCCC1
                IST(4, 9) = ISTCCC7
                IST(5, 9) = ISTCCC1
                IST(4, 13) = ISTCCC5
                IST(5, 13) = ISTCCC1
                IST(4, 17) = ISTCCC3
                IST(5, 17) = ISTCCC1
            End If

            ' Each pass begins with a line containing only "1", before the grid rows.
            fwriter.WriteLine("1")
            '      WRITE OUT PLOT
            For J = 1 To 21
                ' Each row is a leading space plus the 80 cells, written inside single quotes.
                PLOPT = TAB
                For I = 1 To 80
                    PLOPT = PLOPT + IST(I, J)
                Next I
                fwriter.WriteLine(" '{0}'", PLOPT)
            Next J

            '      WRITE OUT X AXIS


            Select Case IWRTX

                ' IWRTX picks which XLAB entries are printed. Layouts 1 to 3 print entry 1 with
                ' Str, then entries 3, 5, 7 and 9 with three decimals. An IWRTX outside 1 to 30
                ' writes no x-axis line.
                Case 1, 2, 3
                    PLOPT = "    " + Str(XLAB(1))
                    For I = 3 To 9 Step 2
                        PLOPT = PLOPT + "       " + Format(XLAB(I), "0.000")
                    Next
                    fwriter.WriteLine(" '{0}'", PLOPT)
                ' Layouts 4 to 21 all print every one of the eleven values, two spaces apart.
                Case 4, 5, 6
                    PLOPT = "  "
                    For I = 1 To 11
                        PLOPT = PLOPT + "  " + Format(XLAB(I), "0.000")
                    Next
                    fwriter.WriteLine(" '{0}'", PLOPT)

                Case 7, 8, 9
                    PLOPT = "  "
                    For I = 1 To 11
                        PLOPT = PLOPT + "  " + Format(XLAB(I), "0.000")
                    Next
                    fwriter.WriteLine(" '{0}'", PLOPT)

                Case 10, 11, 12
                    PLOPT = "  "
                    For I = 1 To 11
                        PLOPT = PLOPT + "  " + Format(XLAB(I), "0.000")
                    Next
                    fwriter.WriteLine(" '{0}'", PLOPT)
                Case 13, 14, 15
                    PLOPT = "  "
                    For I = 1 To 11
                        PLOPT = PLOPT + "  " + Format(XLAB(I), "0.000")
                    Next
                    fwriter.WriteLine(" '{0}'", PLOPT)
                Case 16, 17, 18
                    PLOPT = "  "
                    For I = 1 To 11
                        PLOPT = PLOPT + "  " + Format(XLAB(I), "0.000")
                    Next
                    fwriter.WriteLine(" '{0}'", PLOPT)
                Case 19, 20, 21
                    PLOPT = "  "
                    For I = 1 To 11
                        PLOPT = PLOPT + "  " + Format(XLAB(I), "0.000")
                    Next
                    fwriter.WriteLine(" '{0}'", PLOPT)
                ' Layouts 22 to 24 print only the odd entries from 1 to 11.
                Case 22, 23, 24
                    PLOPT = "  "
                    For I = 1 To 11 Step 2
                        PLOPT = PLOPT + "  " + Format(XLAB(I), "0.000")
                    Next
                    fwriter.WriteLine(" '{0}'", PLOPT)
                ' Layouts 25 to 30 print the odd entries from 1 to 9.
                Case 25, 26, 27
                    PLOPT = "  "
                    For I = 1 To 9 Step 2
                        PLOPT = PLOPT + "  " + Format(XLAB(I), "0.000")
                    Next
                    fwriter.WriteLine(" '{0}'", PLOPT)
                Case 28, 29, 30
                    PLOPT = "  "
                    For I = 1 To 9 Step 2
                        PLOPT = PLOPT + "  " + Format(XLAB(I), "0.000")
                    Next
                    fwriter.WriteLine(" '{0}'", PLOPT)

            End Select

            ' The printed axis values were divided by FACTOR. For example, a label of 3.000 with a
            ' factor of 0.001 stands for 0.003.
            fwriter.WriteLine("    Scale Factor = {0}", Str(FACTOR))
            fwriter.WriteLine(" ")
            fwriter.WriteLine("    {0}", XNAME)
            fwriter.WriteLine(" ")
            fwriter.WriteLine(" ")
            fwriter.WriteLine(" ")
            fwriter.WriteLine(" ")
            ' After the first of two passes, the code switches to the cumulative curve. The
            ' decrement then either ends the loop or jumps back to redraw.
            If passCount = 2 Then
                lineCount = 2
            End If

            passCount = passCount - 1
            If passCount > 0 Then GoTo 10

            FRQPLT = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleShell", "FRQPLT", ex.Message)
        Finally
            ' Streams are closed and the culture restored whether the plot finished, aborted or
            ' threw.
            If fwriter IsNot Nothing Then fwriter.Close()
            If fstream IsNot Nothing Then fstream.Close()
            If MainSteps.EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = savedCultureInfo
            End If
        End Try

    End Function

    ''' <summary>
    ''' Writes a summary block followed by an interval table. The summary holds the count, the
    ''' statistics and four percentiles, each with its PALPHU-percent bounds. The table alternates
    ''' boundary rows (a value and the percentage equalled or exceeded) with the percentage that
    ''' falls between them. The callers pass the minimum as AMN, and 100 as PCZERO for the first
    ''' row.
    ''' </summary>
    Public Function FRQTAB( _
    ByVal fileNameTEROFLtable As String, _
    ByVal PCC() As Double, _
    ByVal PC() As Double, _
    ByVal AMN As Double, _
    ByVal XLIM() As Double, _
    ByVal PCZERO As Double, _
    ByVal MEAN As Double, _
    ByVal SD As Double, _
    ByVal CV As Double, _
    ByVal XMIN As Double, _
    ByVal XMAX As Double, _
    ByVal TITLE As String, _
    ByVal PERC80() As Double, _
    ByVal PERC50() As Double, _
    ByVal PERC90() As Double, _
    ByVal PERC95() As Double, _
    ByVal NVAL As Integer, _
    ByVal PALPHU As Double _
        ) As Boolean

        '     PURPOSE
        '     -------

        '     SUBROUTINE TO WRITE THE OUTPUT

        '     PARAMETER LIST
        '     --------------

        '     PCC    - REAL  CUMULATIVE FREQUENCY
        '     XLIM   - REAL  X-AXIS (CONCENTRATION) VALUES
        '     TITLE  - CHAR  DOCUMENT TITLE

        Dim fileRB As IO.FileStream = Nothing
        Dim fwriter As IO.StreamWriter = Nothing
        Dim I As Integer
        Dim LABL1 As Integer

        ' Starts at False, so the result is True only when the whole table has been written.
        FRQTAB = False
        Dim savedCultureInfo As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        Try
            If MainSteps.EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            End If

            ' FileMode.Create overwrites any earlier table file.
            fileRB = New IO.FileStream(fileNameTEROFLtable, IO.FileMode.Create)

            fwriter = New IO.StreamWriter(fileRB)

            fwriter.WriteLine(" ")
            fwriter.WriteLine("     {0}", TITLE)
            fwriter.WriteLine("     -----------------------------------------------------")
            ' Str keeps a period as the decimal separator whatever the current culture.
            fwriter.WriteLine("                 N                        = {0}", NVAL)
            fwriter.WriteLine("                 MEAN                     = {0}", Str(MEAN))
            fwriter.WriteLine("                 STANDARD DEVIATION       = {0}", Str(SD))
            fwriter.WriteLine("                 COEFFICIENT OF VARIATION = {0}", Str(CV))
            fwriter.WriteLine("                 MINIMUM VALUE            = {0}", Str(XMIN))
            fwriter.WriteLine("                 MAXIMUM VALUE            = {0}", Str(XMAX))
            fwriter.WriteLine("                 50th PERCENTILE          = {0}", Str(PERC50(1)))
            ' Each bounds line shows index 2, the lower value, before index 3, the upper value,
            ' for the percentile above it.
            fwriter.WriteLine("                 {0}% CONF. BOUNDS         = {1}  TO  {2}", Str(PALPHU), Str(PERC50(2)), Str(PERC50(3)))
            fwriter.WriteLine("                 80th PERCENTILE          = {0}", Str(PERC80(1)))
            fwriter.WriteLine("                 {0}% CONF. BOUNDS         = {1}  TO  {2}", Str(PALPHU), Str(PERC80(2)), Str(PERC80(3)))
            fwriter.WriteLine("                 90th PERCENTILE          = {0}", Str(PERC90(1)))
            fwriter.WriteLine("                 {0}% CONF. BOUNDS         = {1}  TO  {2}", Str(PALPHU), Str(PERC90(2)), Str(PERC90(3)))
            fwriter.WriteLine("                 95th PERCENTILE          = {0}", Str(PERC95(1)))
            fwriter.WriteLine("                 {0}% CONF. BOUNDS         = {1}  TO  {2}", Str(PALPHU), Str(PERC95(2)), Str(PERC95(3)))
            fwriter.WriteLine("     ____________________________________________________________")

            fwriter.WriteLine(" ")
            fwriter.WriteLine(" ")
            fwriter.WriteLine("       VALUE   % OF TIME EQUALLED      % OF TIME IN INTERVAL")
            fwriter.WriteLine("                  OR EXCEEDED")
            fwriter.WriteLine("     ____________________________________________________________")
            ' The first boundary row is the minimum with the full exceedance percentage, printed
            ' with nine decimals.
            fwriter.WriteLine("     {0}        {1}", Format(AMN, ".000000000"), Format(PCZERO, "###0.00"))

            ' Label 10 below counts coarse bins from 1 upward.
            I = 0
10:         I = I + 1

            LABL1 = I * 7
            ' The arrow line shows the share of runs that fall between the previous boundary and
            ' this one.
            fwriter.WriteLine("                          <-------------  {0}", Format(PC(I), "##0.00"))
            fwriter.WriteLine("     {0}        {1}", Format(XLIM(LABL1), ".000000000"), Format(PCC(LABL1), "###0.00"))
            ' The table stops after ten rows, or earlier once nothing exceeds the current
            ' boundary. For example, PCC(14) = 0 ends the table after the second boundary.
            If (I < 10) And (PCC(LABL1) > 0.0001) Then GoTo 10
            fwriter.WriteLine("     ____________________________________________________________")

            fwriter.WriteLine(" ")
            fwriter.WriteLine(" ")
            fwriter.WriteLine(" ")
            fwriter.WriteLine(" ")

            FRQTAB = True
        Catch ex As Exception
            GlobalCatchMessage("", "ModuleShell", "FRQTAB", ex.Message)
        Finally
            ' Closing happens in Finally, so the file handle is released even after a write
            ' failure; the culture is restored under the same flag.
            If fwriter IsNot Nothing Then fwriter.Close()
            If fileRB IsNot Nothing Then fileRB.Close()
            If MainSteps.EXCELcultureOverrideOn = "True" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = savedCultureInfo
            End If
        End Try


    End Function

End Module
