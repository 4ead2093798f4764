Imports Xunit

Public Class FieldListTests

    <Fact>
    Public Sub EveryDescriptionMapsBackToItsOwnField()
        ' FindFieldName can return only one name per description, so this fails if two fields in
        ' any of the lists share a Desc; an unknown description must yield String.Empty.
        For Each fieldList As modCommon.eField() In modCommon.AllFieldsLists
            For Each field As modCommon.eField In fieldList
                Assert.Equal(field.Name, modCommon.FindFieldName(field.Desc))
            Next
        Next
        Assert.Equal(String.Empty, modCommon.FindFieldName("No such field"))
    End Sub

    <Fact>
    Public Sub EveryComparisonHasItsOwnName()
        Dim names As New List(Of String)
        ' None is skipped; every other comparison needs a non-empty name of its own.
        For Each comp As modCommon.eComparison In [Enum].GetValues(GetType(modCommon.eComparison))
            If comp <> modCommon.eComparison.None Then names.Add(modCommon.GetComparisonName(comp))
        Next
        Assert.DoesNotContain(String.Empty, names)
        Assert.Equal(names.Count, names.Distinct.Count)
    End Sub

End Class
