Imports VisLog
Imports VTPackage.Entities

''' <summary>Adding and removing scene objects (Edit, Add/remove scene objects) and saving them with the model.</summary>
Public Class SceneObjectTests

    ''' <summary>Fills the grid rows of the chosen object type and presses Add.</summary>
    Private Shared Sub Add(ByVal d As frmAddObjects, ByVal type As Integer, ParamArray values() As String)
        ' The type is chosen before any cell is filled, and each value goes into column 1 of the
        ' row at the same position, so values must be passed in the grid's row order for that
        ' type. Rows past the last value keep whatever they already hold.
        d.lstAddObject.SelectedIndex = type
        For i = 0 To values.Length - 1
            d.dgProps.Rows(i).Cells(1).Value = values(i)
        Next
        ' Add never shows the dialog itself. The click handler is called by name through Run, with
        ' the Add button as sender.
        Run(d, "btnAddObject_Click", d.btnAddObject, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Writes each string as one line of a file named name under AppData, replacing any file of
    ''' that name, and returns the full path. Callers pass that path as the grid value of object
    ''' types that read their points from a file.
    ''' </summary>
    Private Shared Function Points(ByVal name As String, ParamArray lines() As String) As String
        Dim file = Path.Combine(AppData, name)
        IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    <Fact>
    Public Sub ObjectsAddedInTheDialogAreDrawnAfterTheRedraw()
        Dim f = NewMainWindow()
        Run(f, "LoadVislogFile", WriteModel("objects.VLG"))
        ' A second form stays open across the dialog's use so that the test can check afterwards
        ' that it is still enabled.
        Dim other As New Form
        other.Show()
        Dim d As New frmAddObjects
        Add(d, 1, "Box1", "100 200 40", "10", "20", "5")
        ' Type 4 takes a name, a point and one number. The save test reads a Sphere of radius 6
        ' back for this same input.
        Add(d, 4, "Ball", "120 220 50", "6")
        Add(d, 7, "Mesh", Points("mesh.xyz", "100 200 45", "130 200 48", "130 240 50", "100 240 46", "115 220 52", "120 210 47"))
        ' Type 9 is tried first with only a name and no file. It is expected to raise one message,
        ' answered with OK, and to add nothing, since "Lines" appears once in the final list.
        Dim refused = Answering(Sub() Add(d, 9, "Lines"), Reply(DialogResult.OK))
        ' The points file holds a blank line between its two pairs of points.
        Add(d, 9, "Lines", Points("lines.txt", "100 200 40", "130 200 40", "", "100 240 55", "130 210 55"), "2")
        ' Type 0 takes the point before the text. The object is listed as "TEXT" rather than by
        ' its text, and its Z of 60 is checked on the note below.
        Add(d, 0, "110 210 60", "Note")
        ' The two points differ in X, 5 and 2, so the span's vertices are expected to cover X from
        ' 2.0 to 5.0.
        Add(d, 5, "Span", "5 0 0", "2 3 1")
        ' Nine values in three rows, separated by blank lines, follow the header lines. The grid
        ' is expected to have nine distinct vertices.
        Add(d, 7, "Grid", Points("rows.grid", "GRID ASCII", "2 2", "0 10", "0 10", "0 0", "1 2 3", "", "4 5 6", "", "7 8 9"))
        d.Dispose()
        Assert.Contains("Arquivo não selecionado", String.Join(";", refused))
        Dim listed As New List(Of String)
        ' The main window's menu opens a fresh dialog. The callback copies its object list and
        ' closes it, and a Yes reply is queued for any message shown meanwhile.
        Answering(Sub() Run(f, "OnAddObjectsClicked", f.mnuObjects, EventArgs.Empty),
                  Sub(x)
                      listed.AddRange(CType(x, frmAddObjects).lstObjects.Items.Cast(Of String))
                      CType(x, frmAddObjects).btnClose.PerformClick()
                  End Sub, Reply(DialogResult.Yes))
        ' Seven names in the order added: the refused type 9 attempt left no entry.
        Assert.Equal({"Box1", "Ball", "Mesh", "Lines", "TEXT", "Span", "Grid"}, listed)
        Assert.True(other.Enabled)
        other.Close()
        Dim drawn = f.Viewer.GetEntityArray()
        ' Objects is a 1-based Collection, so index 1 is Box1, which is expected to produce six
        ' entities.
        Assert.Equal(6, mdlVisLog.mySceneProps.Objects(1).GeometricalObject.Count)
        ' Every entity of every scene object must be among the viewer's entities, which shows the
        ' redraw drew them all.
        For Each o As SceneProps.SceneObject In mdlVisLog.mySceneProps.Objects
            For Each e As Entity In o.GeometricalObject
                Assert.Contains(e, drawn)
            Next
        Next
        ' Index 3 is Mesh by order of addition. Its six distinct vertices match the six points in
        ' mesh.xyz.
        Dim mesh As Entity = mdlVisLog.mySceneProps.Objects(3).GeometricalObject(1)
        Assert.Equal(6, mesh.Vertices.Distinct().Count())
        Dim note As TextEntity = mdlVisLog.mySceneProps.Objects(5).GeometricalObject(1)
        Assert.Equal("Note", note.Text)
        Assert.Equal(60, note.Location.Z)
        Dim span = CType(mdlVisLog.mySceneProps.Objects(6), SceneProps.SceneObject).GeometricalObject.Cast(Of Entity).SelectMany(Function(e) e.Vertices)
        Assert.Equal({2.0F, 5.0F}, {span.Min(Function(v) v.X), span.Max(Function(v) v.X)})
        Dim grid As Entity = mdlVisLog.mySceneProps.Objects(7).GeometricalObject(1)
        Assert.Equal(9, grid.Vertices.Distinct().Count())
    End Sub

    <Fact>
    Public Sub TheDialogKeepsAChosenFileAndFaceColourAndNamesTheObjectItDeletes()
        ' A fresh SceneProps makes the first object added here index 1.
        mdlVisLog.mySceneProps = New SceneProps
        Dim d As New frmAddObjects
        d.Show()
        d.lstAddObject.SelectedIndex = 4
        ' Clicking column 1 of row 4 for type 4 opens a dialog, answered with OK. The ball added
        ' next is expected to carry green as its colour.
        Answering(Sub() Run(d, "dgProps_CellClick", d.dgProps, New DataGridViewCellEventArgs(1, 4)), Reply(DialogResult.OK))
        Add(d, 4, "Ball", "0 0 0", "1")
        Assert.Equal(Color.Green.ToArgb(), CType(mdlVisLog.mySceneProps.Objects(1).GeometricalObject(1), Entity).Color.ToArgb())
        Answering(Sub() Run(d, "dgProps_CellClick", d.dgProps, New DataGridViewCellEventArgs(1, 2)), Reply(DialogResult.OK))
        Add(d, 0, "0 0 0", "Hi")
        Assert.Equal(Color.Green.ToArgb(), CType(mdlVisLog.mySceneProps.Objects(2).GeometricalObject(1), Entity).Color.ToArgb())
        d.lstAddObject.SelectedIndex = 9
        ' The file cell is put into edit mode before the chooser opens. The chosen path must still
        ' be in the cell once the edit ends.
        d.dgProps.CurrentCell = d.dgProps.Rows(1).Cells(1)
        d.dgProps.BeginEdit(True)
        Dim file = Points("chosen.txt", "0 0 0", "1 1 1")
        Answering(Sub() Run(d, "dgProps_CellClick", d.dgProps, New DataGridViewCellEventArgs(1, 1)), ChooseFile(file))
        d.dgProps.EndEdit()
        Assert.Equal(file, d.dgProps.Rows(1).Cells(1).Value)
        d.btnAddObject.Select()
        Assert.True(d.btnAddObject.Enabled)
        d.lstObjects.SelectedIndex = 0
        ' Index 0 in the object list is Ball. The question names it after two spaces, and a Yes
        ' leaves one object, the text.
        Dim asked = Answering(Sub() Run(d, "btnDelObject_Click", d.btnDelObject, EventArgs.Empty), Reply(DialogResult.Yes))
        Assert.Contains("Delete the selected object:  Ball?", String.Join(";", asked))
        Assert.Equal(1, mdlVisLog.mySceneProps.Objects.Count)
        d.lstAddObject.SelectedIndex = 3
        Answering(Sub() Run(d, "dgProps_CellClick", d.dgProps, New DataGridViewCellEventArgs(1, 5)), Reply(DialogResult.OK))
        Add(d, 3, "Pipe", "0 0 0", "0 0 5", "1", "1")
        ' With Ball deleted, the pipe is the second object, after the text.
        Assert.Equal(Color.Green.ToArgb(), CType(mdlVisLog.mySceneProps.Objects(2).GeometricalObject(1), Entity).Color.ToArgb())
        d.lstAddObject.SelectedIndex = 1
        ' For type 1, clicking row 1 is expected to open no dialog at all.
        Assert.Empty(Answering(Sub() Run(d, "dgProps_CellClick", d.dgProps, New DataGridViewCellEventArgs(1, 1))))
        ' Type 5 with only a name raises exactly one message and adds no object, so the count
        ' stays at 2.
        Dim blank = Answering(Sub() Add(d, 5, "Blank"), Reply(DialogResult.OK))
        Assert.Equal(1, blank.Count)
        Assert.Equal(2, mdlVisLog.mySceneProps.Objects.Count)
        d.Dispose()
    End Sub

    <Fact>
    Public Sub AModelSavedWithObjectsWritesThemToTheObjectsFileAndReopensWithThem()
        Dim f = NewMainWindow()
        Run(f, "LoadVislogFile", WriteModel("withobjects.VLG"))
        Dim d As New frmAddObjects
        Add(d, 4, "Ball", "120 220 50", "6")
        Add(d, 0, "110 210 60", "Note")
        d.Dispose()
        f.strModelFilename = Path.Combine(AppData, "withobjects.VLG")
        ' Saving is expected to show no message.
        Assert.Empty(Answering(Sub() Run(f, "OnSaveModelClick", f.btnSaveModel, EventArgs.Empty)))
        ' The saved model gains a VIEW line naming a "_data.bin" file built from the model's name.
        Assert.Contains("VIEW:\withobjects_data.bin", IO.File.ReadAllLines(f.strModelFilename))
        ' The data file is read as Unicode. The first entity in it is the ball's sphere, with the
        ' radius of 6 given at Add.
        Using r As New BinaryReader(IO.File.OpenRead(Path.Combine(AppData, "withobjects_data.bin")), System.Text.Encoding.Unicode)
            Assert.Equal(6, CType(Entity.Load(r), Sphere).Radius)
        End Using
        Run(f, "LoadVislogFile", f.strModelFilename)
        ' After reopening, the entities of both added objects come back as a single scene object,
        ' with the text as its second entity.
        Dim restored As Collection = CType(mdlVisLog.mySceneProps.Objects(1), SceneProps.SceneObject).GeometricalObject
        Assert.Equal(1, mdlVisLog.mySceneProps.Objects.Count)
        Assert.Equal("Note", CType(restored(2), TextEntity).Text)
        Assert.All(restored.Cast(Of Entity), Sub(e) Assert.Contains(e, f.Viewer.GetEntityArray()))
    End Sub

End Class
