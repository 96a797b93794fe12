' Stand-in for the "ICA Session" performance counters that a Citrix server publishes on Windows.
' It reads what the "server" publishes from the text file that the environment variable
' ICA_COUNTERS names, one counter a line: category|instance|counter|value. The file is read again
' at each call. Built only where the real counters are not there (not on Windows).
Namespace Global.System.Diagnostics
    Public Class PerformanceCounterCategory
        Private ReadOnly name As String

        Public Sub New(categoryName As String)
            name = categoryName
        End Sub

        Public Function GetInstanceNames() As String()
            Dim names As New List(Of String)
            For Each fields In CounterLines(name)
                If Not names.Contains(fields(1)) Then names.Add(fields(1))
            Next
            If names.Count = 0 Then Throw New InvalidOperationException("Category does not exist: " & name)
            Return names.ToArray()
        End Function

        ' The lines of the counter file whose category matches, without regard to case, as their fields.
        Friend Shared Function CounterLines(category As String) As List(Of String())
            Dim lines As New List(Of String())
            Dim file As String = Environment.GetEnvironmentVariable("ICA_COUNTERS")
            If file <> "" AndAlso IO.File.Exists(file) Then
                For Each line In IO.File.ReadAllLines(file)
                    Dim fields() As String = line.Split("|"c)
                    If fields.Length = 4 AndAlso String.Equals(fields(0), category, StringComparison.OrdinalIgnoreCase) Then
                        lines.Add(fields)
                    End If
                Next
            End If
            Return lines
        End Function
    End Class

    Public Class PerformanceCounter
        Implements ComponentModel.ISupportInitialize

        Public Property CategoryName As String
        Public Property CounterName As String
        Public Property InstanceName As String

        Public Function NextValue() As Single
            For Each fields In PerformanceCounterCategory.CounterLines(CategoryName)
                If fields(1) = InstanceName AndAlso fields(2) = CounterName Then
                    Return Single.Parse(fields(3), Globalization.CultureInfo.InvariantCulture)
                End If
            Next
            Throw New InvalidOperationException("Instance '" & InstanceName & "' has no counter '" & CounterName & "'")
        End Function

        Public Sub BeginInit() Implements ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
