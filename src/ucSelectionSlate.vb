Imports System.Windows.Controls.Primitives
Imports ProfilerData

''' <summary>
''' One selection rule: a field name, a comparison and a value, checked against a profile record.
''' </summary>
Public Class ucSelectionSlate
    Event RemoveSlate(Slate As ucSelectionSlate)
    Event EditSlate(Slate As ucSelectionSlate)
    Event Abort(Slate As ucSelectionSlate)

#Region "Public Members"

    Public Property ObjectName As String
    Public Property ObjectDesc As String
    Public Property ComparisonType As modCommon.eComparison
    ''' <summary>
    ''' Converted to text, number or date to match the field's type; ignored for yes/no fields.
    ''' </summary>
    Public Property ComparisonValue As Object
    Public Property CompIndex As Integer
    Public Property ValueIndex As Integer

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Returns False after any error is reported, since the function result keeps its default.
    ''' </summary>
    Public Function CheckCriterion(Profile As clsProfile) As Boolean
        Dim baseObject As Object = Profile
        Dim splitObjectName As String = ObjectName
        Try
            ' handle master/detail objects
            If ObjectName.Contains("/") Then
                ' "Master/Detail" names a profile property and a property of each of its rows;
                ' segments past the second are ignored.
                Dim masterObject As String = ObjectName.Split("/"c)(0)
                splitObjectName = ObjectName.Split("/"c)(1)
                baseObject = Profile.GetType.GetProperty(masterObject).GetValue(Profile, Nothing)
            End If

            ' find the base object
            If IsArray(baseObject) Then
                ' this is a repeating detail object 
                Dim pArray As Object() = baseObject

                ' start with detail object
                If pArray.Length > 0 Then
                    ' For NotEqual and DoesNotContain the loop stops at the first failing row, so
                    ' the result is True only if every row passes. Any other comparison is True
                    ' once one row passes.
                    For Each obj As Object In pArray
                        ' do the comparison based on type
                        Dim compareObject As Object = obj.GetType.GetProperty(splitObjectName).GetValue(obj, Nothing)
                        ' The result is overwritten on every row, so the last row checked decides.
                        CheckCriterion = MainComparison(compareObject)
                        ' in a multi-detail object, we have to look at the whole set to determine the entire condition
                        If ComparisonType = modCommon.eComparison.DoesNotContain Or ComparisonType = modCommon.eComparison.NotEqual Then
                            ' here we want to return TRUE as soon as you find a record that ISN'T the property - but, if you never do, the check fails
                            If CheckCriterion Then Continue For
                            Exit For
                        Else
                            ' return true as soon as you find a record that meets the criterion
                            If CheckCriterion Then Exit For
                        End If
                    Next
                Else
                    ' if we are checking to see if the object is NOT THERE, then it doesn't matter that there are no objects
                    If ComparisonType = modCommon.eComparison.IsMissing Then CheckCriterion = True
                End If
            Else
                ' this is a single row object

                ' do the comparison based on type
                ' special handling for country of origin
                Dim compareObject As Object
                ' Matched on the name alone, so this also applies under a master object, where the
                ' detail row is the parent.
                If splitObjectName = "CountryOfOrigin" Then
                    compareObject = FixCoOobject(baseObject)
                Else
                    compareObject = baseObject.GetType.GetProperty(splitObjectName).GetValue(baseObject, Nothing)
                End If

                ' look for an array
                If IsArray(compareObject) Then
                    CheckCriterion = ArrayComparison(compareObject)
                Else
                    CheckCriterion = MainComparison(compareObject)
                End If
            End If
        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Function

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Gives a single string when CountryOfOrigin2 is Nothing, even if CountryOfOrigin3 is set.
    ''' Otherwise it gives an array, so each value is checked as a list. For example, "x", "y" and
    ''' Nothing give {"x", "y"}. On error it returns an empty string, which is then compared as
    ''' text.
    ''' </summary>
    Private Function FixCoOobject(parentObject As Object) As Object
        Try
            Dim coo1 As String = parentObject.GetType.GetProperty("CountryOfOrigin").GetValue(parentObject, Nothing)
            Dim coo2 As String = parentObject.GetType.GetProperty("CountryOfOrigin2").GetValue(parentObject, Nothing)
            Dim coo3 As String = parentObject.GetType.GetProperty("CountryOfOrigin3").GetValue(parentObject, Nothing)

            If coo2 Is Nothing Then Return coo1
            If coo3 Is Nothing Then Return {coo1, coo2}
            Return {coo1, coo2, coo3}
        Catch ex As Exception
            clsError.ShowError(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Uses the same all-rows and any-row rule as detail rows. For an empty list only
    ''' DoesNotContain is True; IsMissing gives False here.
    ''' </summary>
    Private Function ArrayComparison(baseObject As Object) As Boolean
        Try
            ' do the comparison based on type
            Dim pArray As Array = baseObject
            If pArray.Length > 0 Then
                For Each obj As Object In pArray
                    ArrayComparison = MainComparison(obj)
                    ' in a comparison within a object, we have to look at the whole set to determine the entire condition
                    If ComparisonType = modCommon.eComparison.DoesNotContain Or ComparisonType = modCommon.eComparison.NotEqual Then
                        ' here we want to return TRUE as soon as you find a record that ISN'T the property but if you never find it, 
                        ' the expression is not satisfied.
                        If ArrayComparison Then Continue For
                        Exit For
                    Else
                        ' return true as soon as you find a record that meets the criterion
                        If ArrayComparison Then Exit For
                    End If
                Next
            Else
                ' if the list us missing a comparison, then the selection is to see if it 
                ' is NOT in the list. so, if the list is empty, everything is in it
                If ComparisonType = modCommon.eComparison.DoesNotContain Then ArrayComparison = True
            End If
        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Function

    Private Function MainComparison(baseObject As Object) As Boolean
        Try
            ' TypeName uses Visual Basic names. Long, Short, Single and other types fall to Case
            ' Else and abort the check.
            Select Case TypeName(baseObject)
                Case "String"
                    ' Both sides are lowered, so the text comparison ignores case.
                    MainComparison = StringComparison(CStr(baseObject).ToLower, CStr(ComparisonValue).ToLower)
                Case "Integer", "Double", "Decimal"
                    MainComparison = NumericComparison(CDbl(baseObject), CDbl(ComparisonValue))
                Case "Date"
                    ' If we have an empty date, then we want to check if the selected value
                    ' is empty, NOT the date value... 
                    Dim myDate As Date
                    If ComparisonValue Is String.Empty Then
                        ' Nothing for a Date is the default date, year 1, which DateComparison
                        ' treats as missing.
                        myDate = Nothing
                    Else
                        myDate = CDate(ComparisonValue)
                    End If
                    MainComparison = DateComparison(CDate(baseObject), myDate)
                Case "Boolean"
                    MainComparison = BooleanCompare(CBool(baseObject))
                Case "Nothing" ' this means it is not in the object
                    Select Case ComparisonType
                        ' A Nothing value passes NotEqual, DoesNotContain and IsMissing. It fails
                        ' everything else, including IsNotMissing.
                        Case modCommon.eComparison.NotEqual, modCommon.eComparison.DoesNotContain, modCommon.eComparison.IsMissing
                            MainComparison = True
                        Case Else
                            MainComparison = False
                    End Select
                Case Else ' anything missed
                    Throw New Exception("MainComparison - Unexpected type: " & TypeName(baseObject))
            End Select
        Catch ex As Exception
            clsError.ShowError(ex)
            ' Abort is raised once per failing value, so a list can raise it several times; the
            ' result stays False.
            RaiseEvent Abort(Me)
        End Try
    End Function

    ''' <summary>
    ''' The comparison value is not used: Equal means the field is True, NotEqual means it is False.
    ''' Any other comparison gives False.
    ''' </summary>
    Private Function BooleanCompare(baseValue As Boolean) As Boolean
        BooleanCompare = False
        Try
            Select Case ComparisonType
                Case modCommon.eComparison.Equal
                    BooleanCompare = baseValue
                Case modCommon.eComparison.NotEqual
                    BooleanCompare = Not baseValue
            End Select
        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Function

    ''' <summary>
    ''' Comparisons not listed give False. An empty test value makes Contains, StartsWith and
    ''' EndsWith True and DoesNotContain False.
    ''' </summary>
    Private Function StringComparison(baseValue As String, testValue As String) As Boolean
        Try
            Select Case ComparisonType
                Case modCommon.eComparison.Contains
                    StringComparison = baseValue.Contains(testValue)
                Case modCommon.eComparison.DoesNotContain
                    StringComparison = Not baseValue.Contains(testValue)
                Case modCommon.eComparison.EndsWith
                    StringComparison = baseValue.EndsWith(testValue)
                Case modCommon.eComparison.StartsWith
                    StringComparison = baseValue.StartsWith(testValue)
                Case modCommon.eComparison.Equal
                    StringComparison = baseValue = testValue
                Case modCommon.eComparison.NotEqual
                    StringComparison = baseValue <> testValue
                Case modCommon.eComparison.LessThan
                    StringComparison = baseValue < testValue
                Case modCommon.eComparison.GreaterThan
                    StringComparison = baseValue > testValue
                Case modCommon.eComparison.IsMissing
                    ' Trimmed first, so a value of only spaces counts as missing.
                    StringComparison = baseValue.Trim = String.Empty
                Case modCommon.eComparison.IsNotMissing
                    StringComparison = baseValue.Trim <> String.Empty
            End Select
        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Function

    ''' <summary>
    ''' Integer and Decimal fields arrive as Double. Contains, StartsWith and the missing tests give
    ''' False.
    ''' </summary>
    Private Function NumericComparison(baseValue As Double, testValue As Double) As Boolean
        Try
            Select Case ComparisonType
                Case modCommon.eComparison.Equal
                    NumericComparison = baseValue = testValue
                Case modCommon.eComparison.NotEqual
                    NumericComparison = baseValue <> testValue
                Case modCommon.eComparison.LessThan
                    NumericComparison = baseValue < testValue
                Case modCommon.eComparison.GreaterThan
                    NumericComparison = baseValue > testValue
            End Select
        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Function

    Private Function DateComparison(baseValue As Date, testValue As Date) As Boolean
        Try
            Select Case ComparisonType
                Case modCommon.eComparison.Equal
                    DateComparison = baseValue = testValue
                Case modCommon.eComparison.NotEqual
                    DateComparison = baseValue <> testValue
                Case modCommon.eComparison.LessThan
                    DateComparison = baseValue < testValue
                Case modCommon.eComparison.GreaterThan
                    DateComparison = baseValue > testValue
                Case modCommon.eComparison.IsMissing
                    ' The default Date has year 1, so any date in year 1 counts as missing.
                    DateComparison = baseValue.Year = 1
                Case modCommon.eComparison.IsNotMissing
                    DateComparison = baseValue.Year > 1
            End Select
        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Function

#End Region

End Class
