' Reporting contract for objects that run a calculation step.
Namespace Reporting

    Public Interface ICalculator
        Sub Calculate()
    End Interface

End Namespace
