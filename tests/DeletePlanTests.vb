Public Class DeletePlanTests

End Class
