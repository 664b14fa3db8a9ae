' Holds the data for a Grace record: a gap plan text, competitor comparison rows, three lists of
' rated factors with solution plans, a long-term development text and an ID. Competitor rows
' always read back as at least five entries.
Namespace Grace
    Public Structure GraceXmlData

        Public Property PlanForGap As String
        Private _plans() As GraceCompetitorPlan
        Public Property CompetitorPlans() As GraceCompetitorPlan()
            Get
                ' Pads to five rows on read. Nothing gives five empty plans, and a three-item
                ' array keeps its three and gains two empty ones. Arrays of five or more come back
                ' unchanged.
                If _plans Is Nothing OrElse _plans.Length < 5 Then
                    Dim plansList As New List(Of GraceCompetitorPlan)
                    If _plans IsNot Nothing Then
                        plansList.AddRange(_plans)
                    End If

                    While plansList.Count < 5
                        plansList.Add(New GraceCompetitorPlan)
                    End While
                    _plans = plansList.ToArray
                End If
                Return _plans
            End Get
            Set(value As GraceCompetitorPlan())
                ' Stored as given, so a short array is only padded on the next read.
                _plans = value
            End Set
        End Property

        Public Property BusinessObstacles() As GraceFactor()
        Public Property PersonalFactors() As GraceFactor()
        Public Property ShortTermDevelopment() As GraceFactor()
        Public Property LongTermDevelopment As String
        Public Property ID As Guid
    End Structure

    Public Structure GraceCompetitorPlan
        Public Property CompetitorName As String
        Public Property TheirValue As String
        Public Property OurValue As String
        Public Property ActionPlan As String
    End Structure

    Public Class GraceFactor
        
        Public Property Key As String
        Public Property Rating As String
        Public Property SolutionPlan As String

    End Class
End Namespace
