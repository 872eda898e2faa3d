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

    ''' <summary>Reads a file that a program the test started writes, once its text is done (or the tries run out).</summary>
    Public Function WaitForText(ByVal file As String, ByVal done As Func(Of String, Boolean), Optional ByVal tries As Integer = 50, Optional ByVal pause As Integer = 100) As String
        Dim text As String = ""
        For i As Integer = 1 To tries
            text = If(IO.File.Exists(file), IO.File.ReadAllText(file), "")
            If done(text) Then Exit For
            Threading.Thread.Sleep(pause)
        Next
        Return text
    End Function

    Public Function Reply(ByVal result As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = result
    End Function

    ''' <summary>A message box keeps its message in a field of its own form.</summary>
    Private Function TextFields(ByVal f As Form) As IEnumerable(Of String)
        Return f.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) CStr(x.GetValue(f)))
    End Function

    ''' <summary>Answers a file dialog: types the file name into its name box and presses its Open or Save button.</summary>
    Public Function ChooseFile(ByVal fileName As String) As Action(Of Form)
        Return Sub(f)
                   Dim box = All(f).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                   box.Text = fileName
                   All(f).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open" OrElse b.Text.Replace("&", "") = "Save").PerformClick()
               End Sub
    End Function

    Private Function All(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(All(x)))
    End Function

    Private Function AllText(ByVal c As Control) As IEnumerable(Of String)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x.Text}.Concat(AllText(x)))
    End Function

End Module

''' <summary>
''' The main window as the program starts it, without showing it (its Load runs the trial's
''' dialogs): the user's soil list, default library and the folders the program writes into are in place, the soil
''' types and the default grouping library are loaded, and both trees have their root.
''' </summary>
Public Module MainWindow

    Public Function NewMainWindow() As VisLog.frmMain
        For Each d In {"Zalvafen/VisLog/1.5", "Temp", "tmp", "VisLog"}
            Directory.CreateDirectory(Path.Combine(AppData, d))
        Next
        For Each d In {"SoilsList.dat", "CadLegend.jpg"}
            File.Copy(Path.Combine(Application.StartupPath, d), Path.Combine(AppData, d), True)
        Next
        If Not File.Exists(Path.Combine(AppData, "VisLog", "Groups.xml")) Then File.Copy(Path.Combine(Application.StartupPath, "DefaultGroupes.txt"), Path.Combine(AppData, "VisLog", "Groups.xml"))
        VisLog.mdlVisLog.SoilTypes.Clear()
        VisLog.mdlVisLog.PopulateSoilTypes()
        VisLog.mdlVisLog.mySceneProps = New VisLog.SceneProps With {.DefaultGroupingLibrary = Path.Combine(Application.StartupPath, "DefaultGroupes.txt")}
        VisLog.mdlVisLog.Previous_Vert_Scale = 1
        VisLog.mdlVisLog.strSourceFile = ""
        Dim f As New VisLog.frmMain
        CreateHandles(f)
        VisLog.mdlVisLog.SetDefaultGrouping(f.Viewer)
        f.tvBoreholes.Nodes.Add("Boreholes")
        f.tvSections.Nodes.Add("Sections")
        Return f
    End Function

    ''' <summary>Gives every control its window, as showing the form would.</summary>
    Public Sub CreateHandles(ByVal c As Control)
        Dim h As IntPtr = c.Handle
        For Each child As Control In c.Controls
            CreateHandles(child)
        Next
    End Sub

    ''' <summary>A model file as SaveModelFile writes it, holding three boreholes in one section.</summary>
    Public Function WriteModel(ByVal name As String, Optional ByVal scale As String = "1") As String
        Dim file As String = Path.Combine(AppData, name)
        IO.File.WriteAllText(file, String.Join(vbCrLf, {"[PROJECT PROPERTIES]", "VISLOG VERSION", "FILE VERSION:1.5.0.0",
            "VERTICAL SCALE|" & scale & ",0.5,0.2", "JOB TITLE|Test site", "", "[SCENE PROPERTIES]", "GROUND SURFACE:True,255",
            "WATER SURFACE:True,200", "BOTTOM SURFACE:True,255", "TESTHOLES:True,255", "FIELD TESTS:True,255",
            "PROFILES:True,255", "GRIDLINES:False,255", "LEGEND:False,255", "GI INDEX:False,255", "VIEW:None", "",
            "[HOLE TABLE]", "S1|0,1,2", "", "[MATERIAL LIBRARY]", "FILL:", "",
            "Header", "1.5", "Test site", "3", "",
            "18166", "BH1", "10", "3", "100|200|50|0|0", "18190", "1|12", "3|18", "18258", "2|FILL", "3|CL", "5|SM", "",
            "18166", "BH2", "12", "4", "130|210|51|0|0", "18190", "1|10", "4|20", "18258", "1|FILL", "4|CL", "7|SP", "",
            "18166", "BH3", "9", "2.5", "120|240|49|0|0", "18190", "2|15", "5|22", "18258", "3|CL", "6|SM"}))
        Return file
    End Function

End Module
