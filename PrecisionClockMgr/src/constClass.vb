''' <summary>
''' Shared constants of the planner forms. frmFrequencyPlannerInexact2 imports it and uses none of
''' them yet.
''' </summary>
Public Class constClass
End Class
