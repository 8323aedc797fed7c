' Stand-in for the PGK.Extensions library (no registry serves it): only the extension methods
' that the suite calls, each doing what its name says.
Namespace PGK.Extensions

    Public Module StringExtensions

        ''' <summary>String.Format with the string as format.</summary>
        <Extension()>
        Public Function FormatWith(value As String, ParamArray args As Object()) As String
            Return String.Format(value, args)
        End Function

        <Extension()>
        Public Function IsEmpty(value As String) As Boolean
            Return value IsNot Nothing AndAlso value.Length = 0
        End Function

        <Extension()>
        Public Function IsNotEmpty(value As String) As Boolean
            Return Not String.IsNullOrEmpty(value)
        End Function

        <Extension()>
        Public Function IsEmptyOrWhiteSpace(value As String) As Boolean
            Return String.IsNullOrWhiteSpace(value)
        End Function

        <Extension()>
        Public Function IsNotEmptyOrWhiteSpace(value As String) As Boolean
            Return Not String.IsNullOrWhiteSpace(value)
        End Function

        ''' <summary>Splits the string at each match of the regular expression pattern.</summary>
        <Extension()>
        Public Function Split(value As String, regexPattern As String) As String()
            Return Text.RegularExpressions.Regex.Split(value, regexPattern)
        End Function

    End Module

    Public Module ObjectExtensions

        <Extension()>
        Public Function IsNull(target As Object) As Boolean
            Return target Is Nothing
        End Function

        <Extension()>
        Public Function IsNotNull(target As Object) As Boolean
            Return target IsNot Nothing
        End Function

        ''' <summary>True where the structure equals its default value.</summary>
        <Extension()>
        Public Function IsEmpty(Of T As Structure)(value As T) As Boolean
            Return value.Equals(New T)
        End Function

        <Extension()>
        Public Function IsNotEmpty(Of T As Structure)(value As T) As Boolean
            Return Not value.Equals(New T)
        End Function

    End Module

    Public Module EnumerableExtensions

        <Extension()>
        Public Function IsNullOrEmpty(Of T)(source As IEnumerable(Of T)) As Boolean
            Return source Is Nothing OrElse Not source.GetEnumerator().MoveNext()
        End Function

        <Extension()>
        Public Sub ForEach(Of T)(source As IEnumerable(Of T), action As Action(Of T))
            For Each item As T In source
                action(item)
            Next
        End Sub

    End Module

    Public Module TaskExtensions

        ''' <summary>Observes the task's exception, so that a fault is dropped silently.</summary>
        <Extension()>
        Public Function IgnoreExceptions(task As Threading.Tasks.Task) As Threading.Tasks.Task
            task.ContinueWith(Function(t) t.Exception, Threading.Tasks.TaskContinuationOptions.OnlyOnFaulted)
            Return task
        End Function

    End Module

    Public Module DateTimeExtensions
    End Module

    Public Module XmlExtensions
    End Module


    ' The control extensions stand in the root namespace: a namespace PGK.Extensions.Windows would
    ' shadow System.Windows in each file that imports PGK.Extensions (Windows.Forms.DialogResult).
    Public Module ControlExtensions

        ''' <summary>Runs the action on the control's UI thread, waiting for it where a call crosses threads.</summary>
        <Extension()>
        Public Sub RunInUIThread(control As System.Windows.Forms.Control, action As Action)
            If control.InvokeRequired Then
                control.Invoke(action)
            Else
                action()
            End If
        End Sub

    End Module

End Namespace
