''' <summary>
''' Gives string predicates for matching an actual value against a query. In each predicate the IC
''' flag chooses a case-insensitive comparison. Equality ignores case ordinally, while contains,
''' starts-with and ends-with ignore case by current-culture rules. Two more helpers test against a
''' fixed marker text or against the query, always ignoring case.
''' </summary>
Module QueryFunctions
    Public Function StringEquals(Actual As String, Query As String, IC As Boolean) As Boolean

        Dim bStringEquals As Boolean

        If IC = True Then
            bStringEquals = (String.Equals(Actual, Query, StringComparison.OrdinalIgnoreCase))
        Else
            ' Without IC this is an exact ordinal comparison. String.Equals accepts Nothing for
            ' either argument.
            bStringEquals = (String.Equals(Actual, Query))
        End If

        Return bStringEquals
    End Function

    ''' <summary>
    ''' Methods called on Actual throw when Actual is Nothing, and the same holds for the other
    ''' instance-based predicates below.
    ''' </summary>
    Public Function StringContains(Actual As String, Query As String, IC As Boolean) As Boolean
        Dim bStringContains As Boolean
        If IC = True Then
            If Actual.IndexOf(Query, 0, StringComparison.CurrentCultureIgnoreCase) > -1 Then
                bStringContains = True
            Else
                bStringContains = False
            End If
        Else
            bStringContains = (Actual.Contains(Query))
        End If

        Return bStringContains
    End Function

    Public Function StringBeginsWith(Actual As String, Query As String, IC As Boolean) As Boolean
        Dim bStringBeginsWith As Boolean
        If IC = True Then
            bStringBeginsWith = (Actual.StartsWith(Query, StringComparison.CurrentCultureIgnoreCase))
        Else

            ' The single-argument StartsWith and EndsWith overloads compare by current-culture
            ' rules even when case matters.
            bStringBeginsWith = (Actual.StartsWith(Query))

        End If

        Return bStringBeginsWith

    End Function

    Public Function StringEndsWith(Actual As String, Query As String, IC As Boolean) As Boolean
        Dim bStringEndsWith As Boolean
        If IC = True Then
            bStringEndsWith = (Actual.EndsWith(Query, StringComparison.CurrentCultureIgnoreCase))
        Else
            bStringEndsWith = (Actual.EndsWith(Query))
        End If

        Return bStringEndsWith

    End Function



    Public Function StringDoesNotContain(Actual As String, Query As String, IC As Boolean) As Boolean
        Dim bStringDoesNotContain As Boolean
        If IC = True Then
            If Actual.IndexOf(Query, 0, StringComparison.CurrentCultureIgnoreCase) > -1 Then
                bStringDoesNotContain = False
            Else
                bStringDoesNotContain = True
            End If
        Else
            ' Returns the exact negation of StringContains for the same arguments.
            bStringDoesNotContain = Not (Actual.Contains(Query))
        End If

        Return bStringDoesNotContain
    End Function

    ''' <summary>
    ''' Returns False only when Actual matches the marker text "DOES NOT EXIST" in any letter case.
    ''' </summary>
    Public Function StringExists(Actual As String) As Boolean
        Return Not String.Equals(Actual, "DOES NOT EXIST", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Query is ignored for case, so this returns True whenever Actual equals Query regardless of
    ''' capitalisation.
    ''' </summary>
    Public Function StringDoesNotExist(Actual As String, Query As String) As Boolean
        Return String.Equals(Actual, Query, StringComparison.OrdinalIgnoreCase)
    End Function


End Module
