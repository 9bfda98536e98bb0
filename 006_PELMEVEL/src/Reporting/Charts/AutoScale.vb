Imports System.Drawing
Imports System.Collections.Specialized
Imports PELMEVEL.Reporting.Charts.Diagnostics

Namespace Reporting.Charts
''' <summary>
''' Base for axis auto-scaling. Subclasses fill in the pre-processing, post-processing and
''' tick-spacing steps that Process runs. The base versions of those steps do nothing.
''' </summary>
Friend MustInherit Class AutoScale
#Region "Data Members"

    Private m_dMinMargin As Double
    Private m_dMaxMargin As Double
    Private m_fBase As Single
    Protected m_fExponent As Single
    Private m_bAllowNegative As Boolean

    'Used to allow external access through the MinValue and MaxValue properties
    Friend m_obMinValue As Object
    Friend m_obMaxValue As Object

    Private m_SourceColumns As StringCollection

    Protected m_DataTable As DataTable

#End Region


#Region "Properties"


    ''  Minimum Margin As Double
    '';The user specified minimum margin added to the minimum value at the end of
    ''the axis
    '';The minimum margin is calculated as a percentage of the dataseries value
    ''to be plotted.
    ''
    ''If User specified minimum margin is 5%, then the minimum value plotted on
    ''the axis calculates as :
    ''
    ''Minimum value plotted on axis = Dataseries value - (5% of Dataseries value)
    Public Property MinMargin() As Double
        Get
            Return m_dMinMargin
        End Get

        Set(ByVal Value As Double)
            ' Margins are percentages from 0 to 100 inclusive. An out-of-range value throws and
            ' leaves the old margin in place.
            If Value < 0 OrElse Value > 100 Then
                Throw New ArgumentException("Margin value should be between 0 and 100", "MinMargin")
            Else
                m_dMinMargin = Value
            End If
        End Set
    End Property

    ''  Maximum Margin As Double
    '';The user specified maximum margin added to the maximum value at the end of
    ''the axis
    '';The maximum margin is calculated as a percentage of the dataseries value
    ''to be plotted.
    ''
    ''If User specified maximum margin is 5%, then the maximum value plotted on
    ''the axis calculates as :
    ''
    ''Maximum value plotted on axis = Dataseries value + (5% of Dataseries value)
    Public Property MaxMargin() As Double
        Get
            Return m_dMaxMargin
        End Get
        Set(ByVal Value As Double)
            ' Same 0 to 100 rule as MinMargin.
            If Value < 0 OrElse Value > 100 Then
                Throw New ArgumentException("Margin value should be between 0 and 100", "MaxMargin")
            Else
                m_dMaxMargin = Value
            End If
        End Set
    End Property


    ''BaseValue As Single
    '';The base to which the maximum and minimum values are scaled for data
    ''representation

    '' Example

    '' Maximum and values  10000
    '' Base Value:  10

    '' For the exponents 1,2,3,4 the maximum and minimum values will be
    ''represented as
    '' Exponent  Data representation
    '' 1          1000
    '' 2          100
    '' 3          10
    '' 4          1
    Public Property BaseValue() As Single
        Get
            Return m_fBase
        End Get
        Set(ByVal Value As Single)
            m_fBase = Value
        End Set
    End Property

    ''Exponent As Single
    '';The exponents for the maximum and minimum values when expressed with
    ''BaseValue = 10 .
    '';Example: Sales figures are represented in 10^3 exponential figures
    '';Maximum Sales value: 12,000
    ''Sales data is represented as 12*10^3 (12 x 10^3)
    ''Minimum Sales value: 1500
    ''Sales data is represented as 1.5*10^3 (1.5 x 10^3)
    Public ReadOnly Property Exponent() As Single
        Get
            Return m_fExponent
        End Get
    End Property

    ''AllowNegativeValue As Boolean
    ''Indicates whether or not  the Charting Component is allowed to
    ''set it's auto right values (for max and min values) to negative values.
    Public Property AllowNegativeValue() As Boolean
        Get
            Return m_bAllowNegative
        End Get

        Set(ByVal Value As Boolean)
            m_bAllowNegative = Value
        End Set
    End Property

    'DataSource
    Public Property DataSource() As DataTable
        Get
            Return m_DataTable
        End Get
        Set(ByVal Value As DataTable)
            m_DataTable = Value
        End Set
    End Property

    'SourceColumns
    Public Property SourceColumns() As StringCollection
        Get
            Return m_SourceColumns
        End Get
        Set(ByVal Value As StringCollection)
            m_SourceColumns = Value
        End Set
    End Property

#End Region

#Region "Methods"
#Region "Private"

    ''GetMinQualifierFactor
    'The quantifier for depicting axis values.
    '(Example: 3 for 1000's, 6 for 1M etc)
    Protected Overridable Function GetMinQualifierFactor(ByVal iMinFactor As Integer, ByVal iMaxFactor As Integer) As Integer
        ' Snaps the exponent down to 9, 6, 3 or 0, so labels group by thousands. For example, 7
        ' gives 6, and 2 or any negative value gives 0.
        If iMinFactor >= 9 Then
            Return 9
        ElseIf iMinFactor >= 6 Then
            Return 6
        ElseIf iMinFactor >= 3 Then
            Return 3
        Else
            Return 0
        End If
    End Function

    'Returns the minimum axis value that can be represented on the axis.
    Protected Function GetMinAxisValue(ByVal dMinVal As Double, ByVal iMinQualifier As Integer) As Double
        Dim dTotalDepictionValue As Double
        Dim dValPassedMinimumMargin As Double
        Dim fPow As Single

        ' Multiplying by the sign makes the margin always lower the minimum. With a 5% margin, 200
        ' gives 190, -200 gives -210, and zero stays zero.
        Dim dMinAdjust As Double = MinMargin * Math.Sign(dMinVal)

        ' The result is in units of BaseValue raised to iMinQualifier. For example, 1900 with base
        ' 10 and qualifier 3 gives 1.9.
        fPow = CType(Math.Pow(BaseValue, iMinQualifier), Single)
        dValPassedMinimumMargin = (dMinVal * (100 - dMinAdjust)) / 100
        dTotalDepictionValue = dValPassedMinimumMargin / fPow

        Return dTotalDepictionValue
    End Function

    'Returns the maximum axis value that can be show on the axis.
    Friend Function GetMaxAxisValue(ByVal dMaxVal As Double, ByVal iMinQualifier As Integer) As Double
        Dim dTotalDepictionValue As Double
        Dim dValPassedMaximumMargin As Double


        ' Here the signed margin always raises the maximum. With a 5% margin, 200 gives 210 and
        ' -200 gives -190.
        Dim dMaxAdjust As Double = MaxMargin * Math.Sign(dMaxVal)

        Dim fPow As Single = CType(Math.Pow(BaseValue, iMinQualifier), Single)
        dValPassedMaximumMargin = (dMaxVal * (100 + dMaxAdjust)) / 100

        dTotalDepictionValue = dValPassedMaximumMargin / fPow

        Return dTotalDepictionValue
    End Function

    'GetScaledAxisValues 
    'Returns scaled minimum and maximum values to be used for rendering.
    'The input axis values are copied to the output values (passed by reference)
    'and, unless negative values are allowed, negative results are set to zero.

    Friend Overridable Sub GetScaledAxisValues(ByVal dMinVal As Decimal, _
                         ByVal dMaxVal As Decimal, _
                         ByVal fMinAxisVal As Single, _
                         ByVal fMaxAxisVal As Single, _
                         ByRef fMinScaledValue As Single, _
                         ByRef fMaxScaledValue As Single)

        ' The outputs start as the given axis values. When negatives are not allowed, each output
        ' is clamped at zero on its own, so both can end up 0.
        fMinScaledValue = fMinAxisVal
        fMaxScaledValue = fMaxAxisVal

        If Not AllowNegativeValue Then
            If fMinScaledValue < 0 Then
                fMinScaledValue = 0
            End If

            If fMaxScaledValue < 0 Then
                fMaxScaledValue = 0
            End If
        End If
    End Sub

    ''RoundOffToPreviousWholeNumber As Single
    'RoundOffToPreviousWholeNumber rounds off the given value to a
    'lower whole number based on the number of divisions by the factor.
    'Negative results are set to zero when the input value is positive.
    Protected Function RoundOffToPreviousWholeNumber(ByVal fVal As Single, ByVal fFactor As Single, ByVal exponent As Integer) As Single
        'fFactor:  A Single quantifier for the number like 10.
        'iexponent : an Integer exponent for the above factor 
        '  if in 5000000 = 5 x 10^6 then 10 is the fFactor above and
        '  6 is the exponent for which fFactor is raised to.

        If fVal = 0 Then
            Return 0
        End If

        ' Drops to one step below the leading digit, at that digit's place. For example, 53425
        ' gives 40000 and 13425 gives 0. -53425 gives -60000, because Fix truncates toward zero
        ' before the step down.
        Dim fOutputVal As Single = 0

        'Get absolute value and get the input value's sign bit
        Dim nSignVal As Integer = Math.Sign(fVal)
        Dim fInputVal As Single = Math.Abs(fVal)

        'Find Number of divisions
        'They will be used to map to an amount
        Dim iDivs As Integer = 0
        ' fFactor must be greater than 1, or this loop never ends for inputs above it. Afterwards
        ' iDivs is the place of the leading digit: 53425 with factor 10 gives 4.
        While (fInputVal > fFactor)
            fInputVal /= fFactor
            iDivs += 1
        End While

        ' Only inputs no larger than fFactor reach here. iDivs becomes zero or negative, so the
        ' step can be a fraction: 0.5 gives -1 and a step of 0.1.
        If iDivs = 0 Then
            'either input is very low or very very high based on fractions
            'Let us make input amount very low or very very high
            fInputVal = Math.Abs(fVal)

            'Now, find exact number of divisions we would need
            fInputVal *= fFactor
            While fInputVal <= fFactor
                fInputVal *= fFactor
                iDivs -= 1
            End While
        End If

        Dim iFactor As Integer = CInt(Fix(fVal / Math.Pow(fFactor, iDivs)))
        iFactor -= 1
        fOutputVal = CType(iFactor * Math.Pow(fFactor, iDivs), Single)

        ' A positive input never yields a negative result. Negative inputs keep their sign.
        If fOutputVal < 0 AndAlso nSignVal >= 0 Then
            fOutputVal = 0
        End If

        Return fOutputVal 'F(x) i.e. return the answer
    End Function


    ''RoundOffToNextWholeNumber As Single
    'RoundOffToNextWholeNumber rounds off the given number to the next whole
    'number. For example, If 13425 is the value given as input for this function,
    '14000 will be the output. If -13025 is given as input, -12000 will be the
    'output. Factor 10 will used for such rounding off.

    Protected Function RoundOffToNextWholeNumber(ByVal fVal As Single, ByVal fFactor As Single, ByVal exponent As Integer) As Single
        'fFactor:  A Single quantifier for the number like 10.
        'iexponent : an Integer exponent for the above factor 
        '  if in 5000000 = 5 x 10^6 then 10 is the fFactor above and
        '  6 is the exponent for which fFactor is raised to.

        If fVal = 0 Then
            Return 0
        End If

        ' Rounds away from zero to the next multiple of one place below the leading digit, so two
        ' significant digits remain. For example, 13425 gives 14000 and -13025 gives -12000. An
        ' exact multiple still moves up: 14000 gives 15000.
        Dim dOutputVal As Single = 0

        'Get absolute value
        Dim fInputVal As Single = Math.Abs(fVal)

        'Find Number of divisions
        'They will be used to map to an amount
        Dim iDivs As Integer = 0
        While (fInputVal > fFactor)
            fInputVal /= fFactor
            iDivs += 1
        End While

        ' Same fraction handling as RoundOffToPreviousWholeNumber. fFactor must again exceed 1.
        If iDivs = 0 Then
            'either input is very low or very very high based on fractions
            'Let us make input amount very low or very very high
            fInputVal = Math.Abs(fVal)

            'Now, find exact number of divisions we would need
            fInputVal *= fFactor
            While fInputVal <= fFactor
                fInputVal *= fFactor
                iDivs -= 1
            End While
        End If

        Dim iFactor As Integer = 0
        ' iDivs is 0 for inputs above 1 up to fFactor, and then the step is 1: 5 gives 6.
        If iDivs <> 0 Then
            iFactor = CInt(Fix(fVal / Math.Pow(fFactor, iDivs - 1)))
            iFactor += 1
            dOutputVal = CType(iFactor * Math.Pow(fFactor, iDivs - 1), Single)
        Else
            iFactor = CInt(Fix(fVal / Math.Pow(fFactor, iDivs)))
            iFactor += 1
            dOutputVal = CType(iFactor * Math.Pow(fFactor, iDivs), Single)
        End If

        Return dOutputVal 'F(x) i.e. return the answer
    End Function

    ''' <summary>
    ''' This is the fixed order for overriding classes. Both values are pre-processed, then
    ''' post-processed, and tick spacing is computed last.
    ''' </summary>
    Friend Overridable Sub Process()
        PreProcessValues()
        PostProcessValues()
        CalculateTickSpacing()
    End Sub


    '
    '   PreProcessValues
    '   
    '       Performs the pre processing of the minimum and maximum values.
    '       Pre processing can be done by the individual autoscale objects.
    Friend Overridable Sub PreProcessValues()
        PreProcessMinVal() 'PreProcessing minimum value
        PreProcessMaxVal() 'PreProcessing maximum value
    End Sub

    Friend Overridable Sub ProcessData()
        'Processing of the data is done by the inheriting classes
    End Sub
    Friend Overridable Sub ProcessDataFromDataSource()
        'Process data from datasource. This will set the minimum values, the maximum
        'value and populate the data array
    End Sub

    Public Shared Function GetDataQualifier(ByVal fBase As Single, ByVal iExponent As Integer) As String
        Dim strQualifier As String = ""
        ' Names exist only for base 10 and exponents 1 to 11. Anything else returns an empty
        ' string.
        If fBase = 10 Then
            Select Case iExponent
                Case 1
                    strQualifier = "Ten"
                Case 2
                    strQualifier = "Hundred"
                Case 3
                    strQualifier = "Thousand"
                Case 4
                    strQualifier = "Ten Thousand"
                Case 5
                    strQualifier = "Hundred Thousand"
                Case 6
                    strQualifier = "Million"
                Case 7
                    strQualifier = "Ten Million"
                Case 8
                    strQualifier = "Hundred Million"
                Case 9
                    strQualifier = "Billion"
                Case 10
                    strQualifier = "Ten Billion"
                Case 11
                    strQualifier = "Hundred Billion"
            End Select
        End If

        Return strQualifier
    End Function

    Public Shared Function GetNumberOfDivisibleFactors(ByVal Number As Decimal, ByVal Factor As Single) As Integer
        'The input Factor here would be 10
        'The method would return the number of divisions that we would need to make
        'to reduce the number to a figure between 0 and 1
        If Number = 0 Then
            Return 0
        End If
        ' The sign is ignored. This counts the divisions that leave the value above 1: 5000000
        ' gives 6 and 10 gives 0.
        Dim nBase As Decimal = Number * Math.Sign(Number)
        Dim iDivisions As Integer = 0
        Dim bContinue As Boolean = True
        While bContinue = True
            nBase = nBase / CDec(Factor)
            If nBase <= 1 Then 'we got a number between 0 and 1. No more dvisions possible
                bContinue = False
            Else
                iDivisions += 1
            End If
        End While

        ' Values up to fFactor reach here. Those below 1 count multiplications instead, as a
        ' negative number: 0.05 gives -2, while exactly 1 gives 0.
        If iDivisions = 0 Then
            nBase = Number * Math.Sign(Number)
            bContinue = True
            While bContinue = True
                nBase = nBase * CDec(Factor)
                If nBase >= CDec(Factor) OrElse nBase = 0 Then 'we reached the factor. No more multiplications needed
                    bContinue = False
                Else
                    iDivisions -= 1
                End If
            End While
        End If
        Return iDivisions
    End Function

    ''' <summary>
    ''' True when dVal2 differs from dVal1 by at least dMargin percent of dVal1. For example, 100,
    ''' 108 and 5 give True. A zero dVal1 divides by zero in Double arithmetic, giving infinity or
    ''' NaN rather than an exception.
    ''' </summary>
    Friend Function IsWithinAllowedOvershoot(ByVal dVal1 As Double, ByVal dVal2 As Double, ByVal dMargin As Double) As Boolean
        'First get the difference between the two values
        Dim dDiff As Double = Math.Abs(dVal1 - dVal2)

        'Now derive the difference expressed as a % of the first value
        Dim dPercent As Double = (dDiff * 100) / dVal1

        'return a boolean comparing the difference expressed as a percentage of
        'the first value with the margin
        Return (dPercent >= dMargin)
    End Function

    Friend Overridable Sub PreProcessMinVal()
    End Sub

    Friend Overridable Sub PreProcessMaxVal()
    End Sub

    Friend Overridable Sub PostProcessValues()
    End Sub

    Friend Overridable Sub CalculateTickSpacing()
    End Sub

#End Region
#End Region
End Class
End Namespace
