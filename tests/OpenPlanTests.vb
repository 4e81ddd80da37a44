Public Class OpenPlanTests

End Class
