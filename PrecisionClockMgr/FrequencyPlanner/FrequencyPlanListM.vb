Namespace FrequencyPlanner
    ''' <summary>The exact plans that FrequencyPlanMultiple.FindDividers found.</summary>
    Public Class FrequencyPlanListM
        Inherits FrequencyPlanList(Of FrequencyPlanValuesM)

        Friend Sub New()
            MyBase.New(New FrequencyPlanValuesM() {})
        End Sub

        Friend Sub Add(ByVal plan As FrequencyPlanValuesM)
            _plans.Add(plan)
        End Sub

        ''' <summary>Lowest f3 first; plans of equal f3 keep their order.</summary>
        Public Sub Sortf3Ascending()
            _plans = _plans.OrderBy(Function(p) p.f3).ToList()
        End Sub
    End Class
End Namespace
