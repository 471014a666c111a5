Namespace FrequencyPlanner
    ''' <summary>
    ''' The DIV34[1:0] pins of the 4-in/5-out pin chips divide CKOUT3 and CKOUT4 once more after the
    ''' output divider, so NC3_LS = NC4_LS = N1_LS * divider. A code is offered only where that
    ''' product is a legal NC_LS (1 or even, up to 2^20). Chips without CKOUT3 and CKOUT4 get
    ''' Nothing, which Glue's report leaves out.
    ''' </summary>
    Public Class Div34
        Private Shared ReadOnly DIVIDE_BY() As Integer = {1, 2, 4, 5, 8, 10, 16, 20, 32}

        Private _chipType As PrecisionClock.ChipTypeOption

        Public Sub New(ByVal chipType As PrecisionClock.ChipTypeOption)
            _chipType = chipType
        End Sub

        ''' <summary>Highest frequency first, or lowest first where ascending is True.</summary>
        Public Function FindDividers(ByVal plan As FrequencyPlanValuesPin, ByVal ascending As Boolean) As Div34Values
            If _chipType <> PrecisionClock.ChipTypeOption.CDCS56403 And _chipType <> PrecisionClock.ChipTypeOption.CDCS56804 Then
                Return Nothing
            End If
            Dim values As New Div34Values
            For i As Integer = 0 To DIVIDE_BY.Length - 1
                Dim divider As Integer = DIVIDE_BY(If(ascending, DIVIDE_BY.Length - 1 - i, i))
                If Dividers.IsLegalLS(plan.N1_LS * divider) Then
                    values.Add(plan.fout / divider)
                End If
            Next
            Return values
        End Function
    End Class
End Namespace
