Imports System.Globalization

Namespace LoksimUtil

    ''' <summary>
    ''' Builds the request for GetSimData and reads its answer. A request is a list of names, each
    ''' followed by ";"; the answer is "NAME=value;" for each name, numbers in invariant culture
    ''' and flags as 1 or 0.
    ''' </summary>
    Public Class LoksimHelper

        Public Shared Sub AddParam(ByRef request As String, ByVal name As String)
            request &= name & ";"
        End Sub

        ''' <summary>
        ''' The value of name in result; a name missing from result reads as 0.
        ''' </summary>
        Public Shared Function GetParamFloat(ByVal result As String, ByVal name As String) As Double
            For Each pair As String In result.Split(";"c)
                If pair.StartsWith(name & "=") Then
                    Return Double.Parse(pair.Substring(name.Length + 1), CultureInfo.InvariantCulture)
                End If
            Next
            Return 0
        End Function

        Public Shared Function GetParamBool(ByVal result As String, ByVal name As String) As Boolean
            Return GetParamFloat(result, name) <> 0
        End Function

    End Class

End Namespace
