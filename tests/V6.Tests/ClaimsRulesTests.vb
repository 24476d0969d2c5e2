Imports V6

''' <summary>
''' modClaims' X12 element reading, on which the claim checker rests.
''' </summary>
Public Class ClaimsRulesTests

    <Fact>
    Public Sub GetFieldValue_ReadsElementsAndSubElements()
        ' GetFieldValue reads these global separators, so they are set before the first call. The
        ' second argument 0 returns the whole element, and 2 returns the second sub-element:
        ' "HC:99213" gives "99213".
        gloElement = "*" : gloSubElement = ":" : gloSegment = "~"
        Assert.Equal("85", GetFieldValue(1, 0, "NM1*85*2*ACME CLINIC~"))
        Assert.Equal("ACME CLINIC", GetFieldValue(3, 0, "NM1*85*2*ACME CLINIC~"))
        Assert.Equal("99213", GetFieldValue(1, 2, "SV1*HC:99213*125*UN*1~"))
        ' Asking for an element or a sub-element past the end of the segment returns an empty
        ' string rather than failing.
        Assert.Equal("", GetFieldValue(9, 0, "NM1*85*2*ACME CLINIC~"))
        Assert.Equal("", GetFieldValue(1, 5, "SV1*HC:99213*125~"))
    End Sub

    <Fact>
    Public Sub GetANSIFileType_FollowsTheImplementationGuideId()
        ' The implementation guide identifier in the GS segment decides the type, and an empty
        ' string falls back to "4010P".
        Assert.Equal("5010P", GetANSIFileType("GS*HC*S*R*20240101*1200*1*X*005010X222A1~"))
        Assert.Equal("5010I", GetANSIFileType("GS*HC*S*R*20240101*1200*1*X*005010X223A2~"))
        Assert.Equal("4010I", GetANSIFileType("GS*HC*S*R*20240101*1200*1*X*004010X096A1~"))
        Assert.Equal("4010P", GetANSIFileType(""))
    End Sub

End Class
