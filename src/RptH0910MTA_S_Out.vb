Public Class RptH0910MTA_S_Out
    Inherits GrapeCity.ActiveReports.SectionReport
    Protected Overrides Function fncPage_Draw(ByVal g As System.Drawing.Graphics, ByVal intPage As Integer) As Boolean
        Return False
    End Function
End Class
