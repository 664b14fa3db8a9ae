' Finds the financial term that contains the current date and records its first and last dates.
' FirstMonthOfYear is clamped to 1–12 and LengthOfTerm to at least one month on read. Calculate
' must run before FirstDate and LastDate hold meaningful values.
Namespace Reporting

Public Class FinancialYearCalculator
    Implements ICalculator

#Region " Private Variables "
    Private _firstMonthOfYear As Integer
    Private _lengthOfTerm As Integer
    Private _firstDate As Date
    Private _lastDate As Date
#End Region

#Region " Public Properties "

    Public Property FirstMonthOfYear As Integer
        Get
            Return Math.Max(1, Math.Min(Me._firstMonthOfYear, 12))
        End Get
        Set (value As Integer)
            Me._firstMonthOfYear = value
        End Set
    End Property

    Public Property LengthOfTerm As Integer
        Get
            Return Math.Max(1, Me._lengthOfTerm)
        End Get
        Set (value As Integer)
            Me._lengthOfTerm = value
        End Set
    End Property

    Public ReadOnly Property FirstDate As Date
        Get
            Return Me._firstDate
        End Get
    End Property

    Public ReadOnly Property LastDate As Date
        Get
            Return Me._lastDate
        End Get
    End Property

#End Region

#Region " Public Functions "

    Public Sub Calculate() Implements ICalculator.Calculate
        Dim dtNow As Date = Date.Now
        ' Starts from the first day of the configured month in the current year.
        Dim dtCalcDate As New Date(dtNow.Year, Me.FirstMonthOfYear, 1)
        Dim i As Integer

        ' Steps backward when now is before that start, otherwise forward.
        If dtNow < dtCalcDate Then
            i = -Me.LengthOfTerm
        Else
            i = Me.LengthOfTerm
        End If

        ' Example: with month 4, term 12 and now in February, the first window starts this April
        ' and misses. The next step starts the window last April, ending this April, which
        ' contains now.
        Do
            Me._firstDate = dtCalcDate
            Me._lastDate = Me._firstDate.AddMonths(Me.LengthOfTerm)

            ' Both ends are inclusive, and LastDate is the first day of the next term.
            If (dtNow >= Me.FirstDate) AndAlso (dtNow <= Me.LastDate) Then
                Exit Sub
            End If

            dtCalcDate = Me._firstDate.AddMonths(i)
        Loop
    End Sub

#End Region

End Class

End Namespace
