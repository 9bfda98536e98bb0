' Works out rounded axis bounds and two candidate tick spacings for numeric data. ProcessData
' either gathers the minimum and maximum from the DataSource columns or uses MinValue and MaxValue
' as already set, then hands off to the inherited Process. The overriding steps share state
' through fields: PreProcessMinVal and PreProcessMaxVal pick standard ticker units that bracket
' the data, PostProcessValues turns those units into the scaled bounds, and CalculateTickSpacing
' divides the scaled range, so they must run in that order. The double-underscore methods are a
' mantissa-and-exponent variant of the same steps and write the same scaled fields.
Imports PELMEVEL.Reporting.Charts.Collections
Namespace Reporting.Charts
Friend Class NumericAutoScale
    Inherits AutoScale


    Friend m_bIncludeZero As Boolean

    Friend m_fMinVal As Double

    Friend m_fMaxVal As Double

    Friend m_fScaledMinVal As Double
    Friend m_fScaledMaxVal As Double

    Friend m_fTickspacing1 As Double
    Friend m_fTickspacing2 As Double

    ''' <summary>
    ''' Only the double-underscore pre-processing methods fill these, from the value's scientific
    ''' notation, and __PostProcessValues reads them back to rescale.
    ''' </summary>
    Friend m_iMinExponent As Integer
    Friend m_fMinAbscissa As Double

    Friend m_iMaxExponent As Integer
    Friend m_fMaxAbscissa As Double

    Friend m_dTickUnit As Double

    ''' <summary>
    ''' Both PreProcess overrides search this collection and then step through it by index, down
    ''' toward 0 for the minimum and up toward Count - 1 for the maximum, so lower indexes must hold
    ''' smaller units.
    ''' </summary>
    Friend m_StdTickerUnits As TickerUnitCollection = New TickerUnitCollection()
    ''' <summary>
    ''' PreProcessMinVal and PreProcessMaxVal must set these before PostProcessValues reads them.
    ''' </summary>
    Friend m_MinStdTickerUnit As TickerUnit
    Friend m_MaxStdTickerUnit As TickerUnit

    Public Property MinValue() As Double
        Get
            MinValue = Me.m_fMinVal
        End Get

        Set(ByVal Value As Double)
            Me.m_fMinVal = Value
        End Set
    End Property

    Public Property MaxValue() As Double
        Get
            MaxValue = Me.m_fMaxVal
        End Get

        Set(ByVal Value As Double)
            Me.m_fMaxVal = Value
        End Set
    End Property

    Public Property IncludesZero() As Boolean
        Get
            IncludesZero = Me.m_bIncludeZero
        End Get

        Set(ByVal Value As Boolean)
            Me.m_bIncludeZero = Value
        End Set
    End Property

    Friend ReadOnly Property ScaledMinValue() As Double
        Get
            ScaledMinValue = Me.m_fScaledMinVal
        End Get
    End Property

    Friend ReadOnly Property ScaledMaxValue() As Double
        Get
            ScaledMaxValue = Me.m_fScaledMaxVal
        End Get
    End Property

    Friend ReadOnly Property TickSpacing1() As Double
        Get
            TickSpacing1 = Me.m_fTickspacing1
        End Get
    End Property

    Friend ReadOnly Property TickSpacing2() As Double
        Get
            TickSpacing2 = Me.m_fTickspacing2
        End Get
    End Property

    Friend Overrides Sub ProcessData()
        If Not Me.DataSource Is Nothing Then
            ProcessDataFromDataSource()
        Else
            Process()
        End If

    End Sub

    ''' <summary>
    ''' Folds the aggregates of every source column into one running range. When SourceColumns is
    ''' empty, nothing is computed and Process is not called.
    ''' </summary>
    Friend Overrides Sub ProcessDataFromDataSource()
        Dim MinVal As Double
        Dim MaxVal As Double
        Dim AggregateValue As Object
        Dim MinValSortString As String = ""
        Dim bFirst As Boolean = True

        For Each SourceCol As String In Me.SourceColumns
            MinValSortString = "MAX(" & SourceCol & ")"

            AggregateValue = Me.DataSource.Compute(MinValSortString, "")
            MaxVal = Convert.ToDouble(AggregateValue)

            MinValSortString = "MIN(" & SourceCol & ")"

            AggregateValue = Me.DataSource.Compute(MinValSortString, "")
            MinVal = Convert.ToDouble(AggregateValue)

            ' bFirst makes the first column overwrite whatever range was set before, and later
            ' columns only widen it. For example, column A spanning 5..40 followed by column B
            ' spanning -2..30 gives -2..40.
            If bFirst OrElse MinVal < Me.MinValue Then Me.MinValue = MinVal
            If bFirst OrElse MaxVal > Me.MaxValue Then Me.MaxValue = MaxVal
            bFirst = False
            ' Process runs once per column on the range gathered so far, so only the last run sees
            ' every column.
            Me.Process()

        Next SourceCol
    End Sub

    ''' <summary>
    ''' Multiplies the rounded mantissas back by their powers of ten; for a minimum of 0.0345, the
    ''' mantissa 3.45 floors to 3 and becomes 3 × 10^-2 = 0.03. Unlike the override, this version
    ''' measures the range against the scaled maximum and needs a strictly positive minimum before
    ''' snapping the lower bound to 0.
    ''' </summary>
    Friend Sub __PostProcessValues()
        'This function post processes the value

        Me.m_fScaledMinVal = Me.m_fScaledMinVal * 10 ^ Me.m_iMinExponent
        Me.m_fScaledMaxVal = Me.m_fScaledMaxVal * 10 ^ Me.m_iMaxExponent

        Dim dValDiff As Double = Me.m_fScaledMaxVal - Me.m_fScaledMinVal

        ' 1. Indicates when we want to push the lower limit to zero.
        ' 2. Boost the range
        Dim dRangePercent As Double = (dValDiff * 100) / Me.m_fScaledMaxVal
        Dim iMinValSign As Integer = Math.Sign(Me.m_fMinVal)
        Dim iMaxValSign As Integer = Math.Sign(Me.m_fMaxVal)

        If (dRangePercent > 75) AndAlso (iMinValSign > 0) AndAlso (iMaxValSign > 0) _
        AndAlso Me.m_fScaledMinVal < 100 Then
            Me.m_fScaledMinVal = 0
        End If
    End Sub

    ''' <summary>
    ''' The bounds come from the chosen standard units, and the range is measured against the lower
    ''' unit. Units 20 and 100 give 80*100/20 = 400%. When this exceeds 75, the raw minimum is not
    ''' negative, the maximum is positive and the lower unit is below 100, the axis starts at 0 (a
    ''' minimum of 0 has only the smallest unit below it).
    ''' </summary>
    Friend Overrides Sub PostProcessValues()
        Dim dValDiff As Double = Me.m_MaxStdTickerUnit.Value - Me.m_MinStdTickerUnit.Value

        ' 1. Indicates when we want to push the lower limit to zero.
        ' 2. Boost the range
        Dim dRangePercent As Double = (dValDiff * 100) / Me.m_MinStdTickerUnit.Value
        ' Signs come from the raw data because the units were picked from absolute values and
        ' carry no sign.
        Dim iMinValSign As Integer = Math.Sign(Me.m_fMinVal)
        Dim iMaxValSign As Integer = Math.Sign(Me.m_fMaxVal)

        Me.m_fScaledMinVal = Me.m_MinStdTickerUnit.Value
        Me.m_fScaledMaxVal = Me.m_MaxStdTickerUnit.Value

        If (dRangePercent > 75) AndAlso (iMinValSign >= 0) AndAlso (iMaxValSign > 0) _
        AndAlso Me.m_fScaledMinVal < 100 Then
            Me.m_fScaledMinVal = 0
        End If
    End Sub

    ''' <summary>
    ''' Splits the minimum into mantissa and exponent via ToString("e"). For example, 1234.56 gives
    ''' "1.234560E+003", which yields exponent 3 and mantissa 1.23456; the mantissa is then floored
    ''' to 1.
    ''' </summary>
    Friend Sub __PreProcessMinVal()

        Dim sTemp As String = Me.m_fMinVal.ToString("e")
        sTemp = sTemp.ToUpper()
        Dim iEPosition As Integer = sTemp.IndexOf("E")

        Dim sExponent As String = sTemp.Substring(iEPosition + 1)
        Me.m_iMinExponent = Int32.Parse(sExponent)

        sExponent = sTemp.Substring(0, iEPosition)
        Me.m_fMinAbscissa = Double.Parse(sExponent)

        Me.m_fScaledMinVal = Math.Floor(Me.m_fMinAbscissa)
        ' When the floor leaves too little room below the data, the bound steps down one more.
        ' Non-negative mantissas below 1 stay at 0 rather than going negative, while negative ones
        ' always move further below zero.
        If Not IsWithinAllowedOvershoot(Me.m_fMinAbscissa, Me.m_fScaledMinVal, Me.MinMargin) Then
            Dim iSign As Integer = Math.Sign(Me.m_fMinAbscissa)

            If iSign >= 0 Then
                If Me.m_fScaledMinVal >= 1 Then
                    Me.m_fScaledMinVal -= 1
                End If
            Else
                Me.m_fScaledMinVal -= 1
            End If
        End If
    End Sub

    Friend Overrides Sub PreProcessMinVal()

        Dim dSpace As Double = Me.m_fMinVal

        ' With IncludesZero and a positive minimum, the search starts from 0, the smallest
        ' candidate; otherwise it starts from the magnitude of the minimum.
        If Me.IncludesZero Then
            dSpace = Math.Min(dSpace, 0)
        End If

        dSpace = Math.Abs(dSpace)
        Dim iIndex As Integer = 0
        Dim currentUnit As TickerUnit = Me.m_StdTickerUnits.GetNextLowerTickerUnit(dSpace, iIndex)
        Dim dVal As Double = Math.Abs(Me.m_fMinVal)

        ' Steps to smaller units until IsWithinAllowedOvershoot accepts one against |MinVal| and
        ' MinMargin, stopping at index 0 if none passes.
        Do
            If IsWithinAllowedOvershoot(currentUnit.Value, dVal, Me.MinMargin) Then
                Exit Do
            Else
                If iIndex > 0 Then
                    iIndex -= 1
                Else
                    Exit Do
                End If

                currentUnit = Me.m_StdTickerUnits.Item(iIndex)
            End If
        Loop

        Me.m_MinStdTickerUnit = currentUnit
    End Sub

    Friend Sub __PreProcessMaxVal()

        Dim sTemp As String = Me.m_fMaxVal.ToString("e")
        sTemp = sTemp.ToUpper()
        Dim iEPosition As Integer = sTemp.IndexOf("E")
        Dim sExponent As String = sTemp.Substring(iEPosition + 1)
        Me.m_iMaxExponent = Int32.Parse(sExponent)

        sExponent = sTemp.Substring(0, iEPosition)
        Me.m_fMaxAbscissa = Double.Parse(sExponent)

        ' Ceiling rounds the mantissa up, so 4.2 becomes 5, and one more unit is added if the
        ' margin check fails.
        Me.m_fScaledMaxVal = Math.Ceiling(Me.m_fMaxAbscissa)
        If Not IsWithinAllowedOvershoot(Me.m_fMaxAbscissa, Me.m_fScaledMaxVal, Me.MaxMargin) Then
            Me.m_fScaledMaxVal += 1
        End If
    End Sub

    Friend Overrides Sub PreProcessMaxVal()

        Dim dSpace As Double = Me.m_fMaxVal

        ' This mirrors the minimum: a negative maximum with IncludesZero starts the search at 0.
        If Me.IncludesZero Then
            dSpace = Math.Max(dSpace, 0)
        End If

        dSpace = Math.Abs(dSpace)
        Dim iIndex As Integer = 0
        Dim currentUnit As TickerUnit = Me.m_StdTickerUnits.GetNextHigherTickerUnit(dSpace, iIndex)
        Dim dVal As Double = Math.Abs(Me.m_fMaxVal)

        ' Climbs to larger units until one passes the check against |MaxVal| and MaxMargin, or
        ' until the last unit is reached.
        Do
            If IsWithinAllowedOvershoot(currentUnit.Value, dVal, Me.MaxMargin) Then
                Exit Do
            Else
                If iIndex < Me.m_StdTickerUnits.Count - 1 Then
                    iIndex += 1
                Else
                    Exit Do
                End If

                currentUnit = Me.m_StdTickerUnits.Item(iIndex)
            End If
        Loop

        Me.m_MaxStdTickerUnit = currentUnit
    End Sub

    Friend Sub __CalculateTickSpacing()
        MyBase.CalculateTickSpacing()

        ' Every unit can have 5 or 10 tick spaces. calculate both and save
        Dim dRange As Double = Me.m_fScaledMaxVal - Me.m_fScaledMinVal

        Dim dMaxAbscissa As Double = 0, dMinAbscissa As Double = 0
        Dim iMaxExponent As Integer = 0, iMinExponent As Integer = 0

        Me.CalculateAbscissaAndExponent(Me.m_fScaledMaxVal, dMaxAbscissa, iMaxExponent)

        Me.CalculateAbscissaAndExponent(Me.m_fScaledMinVal, dMinAbscissa, iMinExponent)

        Me.m_fTickspacing1 = dRange / 5
        Me.m_fTickspacing2 = dRange / 10
    End Sub

    Friend Overrides Sub CalculateTickSpacing()
        MyBase.CalculateTickSpacing()

        ' Every unit can have 5 or 10 tick spaces. calculate both and save
        Dim dRange As Double = Me.m_fScaledMaxVal - Me.m_fScaledMinVal

        Dim dMaxAbscissa As Double = 0, dMinAbscissa As Double = 0
        Dim iMaxExponent As Integer = 0, iMinExponent As Integer = 0

        Me.CalculateAbscissaAndExponent(Me.m_fScaledMaxVal, dMaxAbscissa, iMaxExponent)

        Me.CalculateAbscissaAndExponent(Me.m_fScaledMinVal, dMinAbscissa, iMinExponent)

        ' Only the range feeds the result: scaled bounds of 0 and 100 give spacings of 20 (5
        ' ticks) and 10 (10 ticks), matching the 5-or-10 tick counts that
        ' ValueAxis.AutoCalculateSpacing chooses by plot size.
        Me.m_fTickspacing1 = dRange / 5
        Me.m_fTickspacing2 = dRange / 10
    End Sub

    ''' <summary>
    ''' Returns the mantissa and exponent through the ByRef parameters, with the sign kept on the
    ''' mantissa, so -0.05 yields -5 and -2. Double.Parse reads the mantissa in the same culture
    ''' that ToString wrote it in.
    ''' </summary>
    Friend Sub CalculateAbscissaAndExponent(ByVal dVal As Double, ByRef abs As Double, ByRef exp As Integer)
        Dim sTemp As String = dVal.ToString("e")
        sTemp = sTemp.ToUpper()
        Dim iEPosition As Integer = sTemp.IndexOf("E")
        Dim sExponent As String = sTemp.Substring(iEPosition + 1)
        exp = Int32.Parse(sExponent)

        sExponent = sTemp.Substring(0, iEPosition)
        abs = Double.Parse(sExponent)
    End Sub

End Class
End Namespace
