Imports System.Reflection

''' <summary>
''' What the tests share: the program's private members reached by name, dialogs answered from the
''' test, and a model of three boreholes written the way the program writes its files.
''' </summary>
Public Module Helpers

    Public ReadOnly AppData As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData

    ''' <summary>Calls a member of the program by name, private ones included.</summary>
    Public Function Run(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Dim t As Type = If(TypeOf target Is Type, CType(target, Type), target.GetType())
        Dim m As MethodInfo = t.GetMethods(BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic).First(Function(x) x.Name = name AndAlso x.GetParameters().Length >= args.Length)
        Dim all(m.GetParameters().Length - 1) As Object
        For i As Integer = 0 To all.Length - 1
            all(i) = If(i < args.Length, args(i), m.GetParameters()(i).DefaultValue)
        Next
        Try
            Return m.Invoke(If(TypeOf target Is Type, Nothing, target), all)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    ''' <summary>Reads a field of the program by name, private ones included.</summary>
    Public Function Field(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).GetValue(target)
    End Function

    ''' <summary>
    ''' Answers the modal dialogs that the next call opens, in order: each answer gets the dialog
    ''' form and closes it (a message box's form takes a DialogResult). Returns the texts shown.
    ''' </summary>
    Public Function Answering(ByVal action As Action, ParamArray answers() As Action(Of Form)) As List(Of String)
        Dim seen As New List(Of String)
        Dim queue As New Queue(Of Action(Of Form))(answers)
        Dim known As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form))
        Dim t As New Timer With {.Interval = 150}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If f.Visible AndAlso f.Modal AndAlso Not known.Contains(f) Then
                                       known.Add(f)
                                       seen.Add(f.Text & "|" & String.Join("|", AllText(f).Concat(TextFields(f))))
                                       If queue.Count > 0 Then queue.Dequeue()(f) Else f.DialogResult = DialogResult.Cancel
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            action()
        Finally
            t.Stop()
        End Try
        Return seen
    End Function

    Public Function Reply(ByVal result As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = result
    End Function

    ''' <summary>A message box keeps its message in a field of its own form.</summary>
    Private Function TextFields(ByVal f As Form) As IEnumerable(Of String)
        Return f.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) CStr(x.GetValue(f)))
    End Function

    Private Function AllText(ByVal c As Control) As IEnumerable(Of String)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x.Text}.Concat(AllText(x)))
    End Function

End Module
