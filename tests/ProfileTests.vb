Imports ProfilerData
Imports Xunit

Public Class ProfileTests

    ''' <summary>
    ''' The New constraint lets one helper build both clsCastMember and clsCrewMember rows; FullName
    ''' is left unset.
    ''' </summary>
    Private Shared Function Person(Of T As {clsPerson, New})(lastName As String) As T
        Return New T With {.FirstName = "F", .LastName = lastName}
    End Function

    ''' <summary>
    ''' A fresh profile per call keeps criteria checks from sharing state.
    ''' </summary>
    Private Shared Function NewProfile() As clsProfile
        Return New clsProfile With {
            .Title = "The Long Night",
            .ProductionYear = 1999,
            .CountryOfOrigin = "France",
            .CountryOfOrigin2 = "Italy",
            .CaseSlipCover = True,
            .SRP = New clsPrice With {.Value = 19.5},
            .Genres = {"Drama", "Thriller"},
            .Actors = {Person(Of clsCastMember)("Ames"), Person(Of clsCastMember)("Berg"), Person(Of clsCastMember)("Cole")},
            .Credits = {Person(Of clsCrewMember)("Dunn"), Person(Of clsCrewMember)("Eyre")}}
    End Function

    Private Shared Function Check(name As String, comp As modCommon.eComparison, value As Object) As Boolean
        Dim slate As New ucSelectionSlate With {.ObjectName = name, .ComparisonType = comp, .ComparisonValue = value}
        Return slate.CheckCriterion(NewProfile())
    End Function

    <Fact>
    Public Sub GetFieldReadsPlainGroupArrayAndCountFields()
        Dim profile As clsProfile = NewProfile()
        Assert.Equal("The Long Night", modCommon.GetField(profile, "Title"))
        ' The expected text comes from ToString in the current culture, so the test holds whatever
        ' the decimal separator is.
        Assert.Equal(19.5.ToString, modCommon.GetField(profile, "SRP/Value"))
        Assert.Equal("Drama, Thriller", modCommon.GetField(profile, "Genres"))
        Assert.Equal("3", modCommon.GetField(profile, "NumberOfCast"))
        ' Features is Nothing in NewProfile, so a path through an absent group is expected to read
        ' the same as an unknown name.
        Assert.Equal(MyStrings.resMissing, modCommon.GetField(profile, "Features/FeatureGame"))
        Assert.Equal(MyStrings.resMissing, modCommon.GetField(profile, "NoSuchField"))
    End Sub

    <Fact>
    Public Sub GetFieldJoinsDetailRowsWithinTheSettings()
        Dim profile As clsProfile = NewProfile()
        Assert.Equal("Ames, Berg, Cole", modCommon.GetField(profile, "Actors/LastName"))
        Try
            ' clsSettings holds shared state, so the Finally block restores the defaults; without
            ' it, later tests in the same run would see the caps.
            clsSettings.MaxCast = 2
            clsSettings.MaxCrew = 1
            ' Three actors capped at two give the first two; two crew capped at one give the
            ' first.
            Assert.Equal("Ames, Berg", modCommon.GetField(profile, "Actors/LastName"))
            Assert.Equal("Dunn", modCommon.GetField(profile, "Credits/LastName"))
            clsSettings.MultiValueMultiLine = True
            ' The multi-line setting swaps the comma separator for a line break and keeps the
            ' MaxCast cap.
            Assert.Equal("Ames" & vbCrLf & "Berg", modCommon.GetField(profile, "Actors/LastName"))
        Finally
            clsSettings.MaxCast = 0
            clsSettings.MaxCrew = 0
            clsSettings.MultiValueMultiLine = False
        End Try
    End Sub

    <Fact>
    Public Sub CheckCriterionComparesEachType()
        Assert.True(Check("Title", modCommon.eComparison.Contains, "LONG"))
        Assert.True(Check("ProductionYear", modCommon.eComparison.GreaterThan, 1990))
        Assert.False(Check("ProductionYear", modCommon.eComparison.GreaterThan, 2000))
        ' Released was never set, so it holds Date's default value, which is expected to count as
        ' missing.
        Assert.True(Check("Released", modCommon.eComparison.IsMissing, String.Empty))
        Assert.True(Check("CaseSlipCover", modCommon.eComparison.Equal, Nothing))
        Assert.True(Check("Overview", modCommon.eComparison.IsMissing, Nothing))
        Assert.False(Check("Overview", modCommon.eComparison.IsNotMissing, Nothing))
    End Sub

    <Fact>
    Public Sub CheckCriterionOnListsNeedsAnyRowOrEveryRow()
        ' Lowercase "berg" matches "Berg", and Equal passes when any row matches, while NotEqual
        ' fails if any row equals the value and passes for "Zorn", which no row holds.
        Assert.True(Check("Actors/LastName", modCommon.eComparison.Equal, "berg"))
        Assert.False(Check("Actors/LastName", modCommon.eComparison.NotEqual, "Berg"))
        Assert.True(Check("Actors/LastName", modCommon.eComparison.NotEqual, "Zorn"))
        Assert.True(Check("Tags", modCommon.eComparison.DoesNotContain, "x"))
        ' "Italy" sits only in CountryOfOrigin2, yet the check on CountryOfOrigin is expected to
        ' pass.
        Assert.True(Check("CountryOfOrigin", modCommon.eComparison.Equal, "Italy"))
    End Sub

End Class
