''' <summary>Reports opened as the program opens them, read off the Crystal stand-in's viewer.</summary>
Public Class ReportTests

    ''' <summary>The controls of the viewer of the last report window shown: its heading (report name and parameters) and its grid.</summary>
    Friend Shared Function ShownReport() As Control.ControlCollection
        Return Application.OpenForms.OfType(Of Reports)().Last().CrystalReportViewer1.Controls
    End Function

    ''' <summary>Force claim: the claim form for the patient, its criteria the failed (icon 13) children.</summary>
    <Fact>
    Public Sub ForceClaimShowsTheClaimFormWithTheFailedCriteria()
        Dim form As AltabexMain = NewMainForm()
        SVToolMain.PracticeName = "Test Practice"
        Dim claim As New TreeNode("Brown, Brian") With {.Tag = New TreeInfo("Brown", "Brian", #7/1/1962#, "0107621111", "P2", "DVT")}
        claim.Nodes.Add(New TreeNode("Referral recorded", 12, 12))
        claim.Nodes.Add(New TreeNode("No Doppler result", 13, 13))
        claim.Nodes.Add(New TreeNode("No follow-up", 13, 13))
        form.forceClaim(claim)

        Assert.Equal(String.Join(vbCrLf, "Report: hi_ForcedClaim", "Criteria = No Doppler result", "No follow-up",
                                 "PracticeName = Test Practice", "ServiceName = DVT", "CHINumber = 0107621111"),
                     ShownReport().OfType(Of Label)().Single().Text)
    End Sub

End Class
