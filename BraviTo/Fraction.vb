''' <summary>
''' Keeps a Decimal together with a text form in inches: a whole number plus a fraction whose
''' denominator is a power of two no larger than 64. The value constructor and the Number setter
''' both run the conversion, so Value follows Number everywhere except after the parameterless
''' constructor. The conversion truncates the whole part, scales the remainder to 128ths, reduces,
''' drops to 64ths and rounds the numerator.
''' </summary>
Public Class Fraction

    Private _value As Decimal
    ''' <summary>
    ''' Cached result of the conversion; Value returns it without recomputing.
    ''' </summary>
    Private _fraction As String

    Sub New(ByVal value As Decimal)
        _value = value
        _fraction = Dec_To_Inch_Frac(_value)

    End Sub

    Sub New()
        _value = 0.0
        ' Assigns the integer 0, so Value reads "0" here rather than the " in" that converting
        ' zero would give.
        _fraction = 0
    End Sub

    Public ReadOnly Property Value() As String
        Get
            Return _fraction
        End Get
    End Property

    Public Property Number() As Decimal
        Get
            Return _value
        End Get
        Set(ByVal Number As Decimal)
            _value = Number
            _fraction = Dec_To_Inch_Frac(_value)
        End Set
    End Property

    'Change decimal to fraction in inch
    Private Function Dec_To_Inch_Frac(ByVal DecimalNumber As Double)

        Dim WholeNumber As Long
        ' Fix truncates toward zero, so 2.375 leaves a remainder of 0.375, and a negative value
        ' leaves a negative remainder.
        WholeNumber = Fix(DecimalNumber)
        DecimalNumber = DecimalNumber - WholeNumber

        Dim sReply As String
        Dim dDenominator, dNumerator, dFraction, dTemp_Fraction, dTempNumerator, Answer As Double
        Dim sWholeNumber As String

        sReply = ""
        dDenominator = 128
        ' Expresses the remainder in 128ths, e.g. 0.375 becomes 48 and 0.6 becomes 76.8.
        dNumerator = Val(DecimalNumber) * dDenominator

        Dim Counter As Integer
        Do
            Counter = Counter + 1
            dTemp_Fraction = dDenominator * Counter
            dTempNumerator = dNumerator * Counter
        Loop Until Counter > 5000 Or (Math.Abs(Int(dTemp_Fraction) - dTemp_Fraction) < 0.01 And Math.Abs(Int(dTempNumerator) - dTempNumerator) < 0.01)

Next_Loop:

        ' Divides out the first shared factor and restarts the scan until none is left, so 48/128
        ' ends as 3/8; a numerator that is not whole never divides exactly, so 76.8 stays over
        ' 128.
        For j As Integer = 2 To 129
            If (Int(dDenominator / j) - dDenominator / j = 0) And (Int(dNumerator / j) - dNumerator / j = 0) Then
                dDenominator = dDenominator / j
                dNumerator = dNumerator / j
                GoTo Next_Loop
            End If
        Next

        ' Truncates a fractional numerator, so 76.8/128 becomes 76/128.
        dDenominator = Int(dDenominator)
        dNumerator = Int(dNumerator)

        ' Only a denominator still at 128 passes the first test; both parts are halved with
        ' truncation, so 76/128 becomes 38/64.
        If dDenominator > 64 And dNumerator > 1 And (dDenominator <> 64 Or dDenominator <> 32 Or dDenominator <> 16 Or dDenominator <> 8) Then
            'will round denominator up to nearest 64th
            dNumerator = Int(dNumerator / 2)
            dDenominator = Int(dDenominator / 2)
        End If

        If (dDenominator <> 64 And dDenominator <> 32 And dDenominator <> 16 And dDenominator <> 8 And dDenominator <> 4 And dDenominator <> 2 And dDenominator <> 3 And dDenominator <> 5 And dDenominator <> 10) Then

            ' Scales onto the next smaller power-of-two denominator, so a 1/128 that skipped the
            ' halving becomes 0.5/64.
            Select Case (dDenominator)
                Case Is > 32
                    'round to nearest 64 denom
                    dNumerator = 64 * (dNumerator / dDenominator)
                    dDenominator = 64
                Case Is > 16
                    'round to nearest 32 denom
                    dNumerator = 32 * (dNumerator / dDenominator)
                    dDenominator = 32
                Case Is > 8
                    'round to nearest 16 denom
                    dNumerator = 16 * (dNumerator / dDenominator)
                    dDenominator = 16
                Case Is > 4
                    'round to nearest 8 denom
                    dNumerator = 8 * (dNumerator / dDenominator)
                    dDenominator = 8
                Case Is > 2
                    'round to nearest 4 denom
                    dNumerator = 4 * (dNumerator / dDenominator)
                    dDenominator = 4
            End Select
        End If
        If dDenominator = 10 Then
            dDenominator = 64
            dNumerator = Int((dNumerator * 6.4))

            'round dnew denominator's numerator
        End If
        ' Removes shared factors of two, e.g. 38/64 becomes 19/32, so 0.6 ends as "19/32 in".
        Do
            If (dNumerator / 2 = Int(dNumerator / 2) And dDenominator / 2 = Int(dDenominator / 2)) Then
                dNumerator = dNumerator / 2
                dDenominator = dDenominator / 2
            Else
                Exit Do
            End If
        Loop

        ' Rounds half up, so the 0.5/64 from a 1/128 remainder becomes 1/64.
        If (dNumerator - Int(dNumerator)) > 0.49999 Then
            dNumerator = Int(dNumerator) + 1
        Else
            dNumerator = Int(dNumerator)
        End If

        sWholeNumber = ""
        ' A zero or negative whole part is left out of the text.
        If WholeNumber > 0 Then
            sWholeNumber = WholeNumber.ToString & " "
        End If

        If dNumerator = 0 Then
            sReply = sWholeNumber & " in"
        Else
            sReply = sWholeNumber & dNumerator & "/" & dDenominator & " in"
        End If

        Return sReply
    End Function

End Class
