' Blank placeholders for the program's missing art: every image the forms ask of ImageResources
' is a blank bitmap; getLegend reads back the legend picture that frmMain's DrawLegend saved.
Namespace Global.AssetCatalog
    Public Class ImageResources
        ''' <summary>
        ''' Shared read-only properties hand every caller the same Bitmap instance, so drawing on or
        ''' disposing it affects all other users.
        ''' </summary>
        Public Shared ReadOnly Property Remove As Bitmap = New Bitmap(16, 16)
        Public Shared ReadOnly Property Add As Bitmap = New Bitmap(16, 16)
        Public Shared ReadOnly Property Add1 As Bitmap = New Bitmap(16, 16)
        Public Shared ReadOnly Property Close As Bitmap = New Bitmap(16, 16)
        Public Shared ReadOnly Property Cancel As Bitmap = New Bitmap(16, 16)
        Public Shared ReadOnly Property Trash5 As Bitmap = New Bitmap(16, 16)
        Public Shared ReadOnly Property Folder As Bitmap = New Bitmap(16, 16)
        Public Shared ReadOnly Property Cut As Bitmap = New Bitmap(16, 16)
        Public Shared ReadOnly Property Group As Bitmap = New Bitmap(16, 16)
        Public Shared ReadOnly Property Portal As Bitmap = New Bitmap(16, 16)
        Public Shared ReadOnly Property Portal1 As Bitmap = New Bitmap(16, 16)
        Public Shared ReadOnly Property Action_Copy16 As Bitmap = New Bitmap(16, 16)
        Public Shared ReadOnly Property Close_Red_16 As Bitmap = New Bitmap(16, 16)
        Public Shared ReadOnly Property _New As Bitmap = New Bitmap(16, 16)
        Public Shared ReadOnly Property Escape As Bitmap = New Bitmap(16, 16)
        Public Shared ReadOnly Property Text_columns As Bitmap = New Bitmap(16, 16)
        Public Shared ReadOnly Property _8_remove As Bitmap = New Bitmap(16, 16)
        Public Shared ReadOnly Property _8_add As Bitmap = New Bitmap(16, 16)
        Public Shared ReadOnly Property _21_close As Bitmap = New Bitmap(16, 16)
        Public Shared ReadOnly Property _2_Floppy As Bitmap = New Bitmap(16, 16)
        Public Shared ReadOnly Property unlock As Bitmap = New Bitmap(16, 16)
        Public Shared ReadOnly Property filePAUSEHS As Bitmap = New Bitmap(16, 16)
        Public Shared ReadOnly Property fileRECORDHS As Bitmap = New Bitmap(16, 16)
        Public Shared ReadOnly Property Logo As Bitmap = New Bitmap(45, 45)
        Public Shared ReadOnly Property LogoBlack As Bitmap = New Bitmap(45, 45)

        Public Shared Function getLegend() As Image
            ' Backslashes are swapped for the platform separator so the same path also resolves
            ' where the separator is a forward slash.
            Dim path As String = (Global.VisLog.My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\legend.png").Replace("\"c, IO.Path.DirectorySeparatorChar)
            ' Reading all bytes first frees the file at once, and a missing file throws here to
            ' the caller. Copying into a new Bitmap keeps the result valid after the stream is
            ' disposed.
            Using ms As New IO.MemoryStream(IO.File.ReadAllBytes(path))
                Return New Bitmap(Image.FromStream(ms))
            End Using
        End Function
    End Class
End Namespace
