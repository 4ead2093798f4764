Imports PqLib
Imports ProfilerData

''' <summary>
''' Builds one profile, prints some of its fields by their descriptions and checks two selection rules.
''' </summary>
Module Program
    ''' <summary>
    ''' clsPerson does not derive FullName, so this helper builds it from the two parts with a
    ''' single space, e.g. "Ada Marsh".
    ''' </summary>
    Function Actor(firstName As String, lastName As String) As clsCastMember
        Return New clsCastMember With {.FirstName = firstName, .LastName = lastName, .FullName = firstName & " " & lastName}
    End Function

    Sub Main()
        Dim profile As New clsProfile With {
            .Title = "Harbour Lights",
            .ProductionYear = 1987,
            .Actors = {Actor("Ada", "Marsh"), Actor("Ben", "Okafor"), Actor("Clara", "Voss")},
            .Genres = {"Drama", "Mystery"}}

        ' Fields are picked by position in the modCommon lists, so reordering those lists changes
        ' which fields are printed; each is read by its Name and labelled by its Desc.
        For Each field As modCommon.eField In {modCommon.TitleFields(0), modCommon.GeneralFields(9), modCommon.GeneralFields(5),
                                               modCommon.CastFields(2), modCommon.CastFields(10), modCommon.GeneralFields(13)}
            Console.WriteLine("{0}: {1}", field.Desc, modCommon.GetField(profile, field.Name))
        Next
        Dim desc As String = modCommon.CastFields(3).Desc
        ' Feeds a description back through FindFieldName to show the round trip to the field's
        ' name.
        Console.WriteLine("FindFieldName(""{0}"") = {1}", desc, modCommon.FindFieldName(desc))

        ' The year rule passes for 1987; the second rule tests a lowercase prefix against the
        ' actors' last names, among them "Okafor".
        Dim rules As ucSelectionSlate() = {
            New ucSelectionSlate With {.ObjectName = "ProductionYear", .ComparisonType = modCommon.eComparison.LessThan, .ComparisonValue = 1990},
            New ucSelectionSlate With {.ObjectName = "Actors/LastName", .ComparisonType = modCommon.eComparison.StartsWith, .ComparisonValue = "ok"}}
        For Each rule As ucSelectionSlate In rules
            Console.WriteLine("{0} {1} {2}: {3}", rule.ObjectName, modCommon.GetComparisonName(rule.ComparisonType), rule.ComparisonValue, rule.CheckCriterion(profile))
        Next
    End Sub
End Module
