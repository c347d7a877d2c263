' Drives Form1 through the file dialog, or as Browse leaves it (FileArray and NumFiles set), then
' the job's own code.
Public Class Form1Tests

    ''' <summary>
    ''' Each test instance gets its own random folder under the temp path, so files written by one
    ''' test never clash with another's.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(Folder)
    End Sub

    ' The 16-byte primary header, the given header records, then the pixel bytes; the total
    ' header length is that of the records unless one is given.
    Private Function WriteLrit(name As String, records As Byte(), pixels As Byte(), Optional headerLength As Integer = -1) As String
        ' With no length given, the pixels start right after the records: ImageStructure(4, 3)
        ' plus four more bytes gives 16 + 13 = 29.
        If headerLength < 0 Then headerLength = 16 + records.Length
        Dim data As New List(Of Byte) From {0, 0, 16, 0}
        ' On a little-endian machine, Reverse puts BitConverter's bytes in big-endian order, so 29
        ' is written as 00 00 00 1D.
        data.AddRange(BitConverter.GetBytes(headerLength).Reverse())
        ' Four leading bytes, four length bytes and these eight zeros fill the 16-byte primary
        ' header.
        data.AddRange(New Byte(7) {})
        data.AddRange(records)
        data.AddRange(pixels)
        Dim file As String = Path.Combine(Folder, name)
        IO.File.WriteAllBytes(file, data.ToArray())
        Return file
    End Function

    Private Shared Function ImageStructure(columns As Integer, lines As Integer) As Byte()
        ' Columns and lines are each written as two big-endian bytes, so ImageStructure(4, 3) is
        ' {1, 0, 9, 8, 0, 4, 0, 3, 0}; CByte throws OverflowException for values of 65536 or more.
        Return {1, 0, 9, 8, CByte(columns >> 8), CByte(columns And 255), CByte(lines >> 8), CByte(lines And 255), 0}
    End Function

    ''' <summary>
    ''' Sets the private fields directly, so Display can run without a dialog ever being shown.
    ''' </summary>
    Private Shared Function Browsed(ParamArray files As String()) As Form1
        Dim form As New Form1()
        form.GetType().GetField("FileArray", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, files)
        form.GetType().GetField("NumFiles", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, files.Length)
        Return form
    End Function

    ' Clicks Browse, gives the open dialog the files as a user types them, and answers it.
    Private Shared Sub Browse(form As Form1, open As Boolean, ParamArray files As String())
        Dim fileDialog As OpenFileDialog = form.GetType().GetProperty("FileBrowser", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
        fileDialog.FileName = String.Join(" ", files.Select(Function(file) """" & file & """"))
        ' The timer must start before Click, because the dialog blocks inside
        ' LookForDirectory_Click; Tick then polls every 100 ms until a form is open and presses
        ' its accept or cancel button once.
        Dim answer As New Timer() With {.Interval = 100}
        AddHandler answer.Tick, Sub()
                                    Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault()
                                    If dialog Is Nothing Then Return
                                    answer.Stop()
                                    If open Then dialog.AcceptButton.PerformClick() Else dialog.CancelButton.PerformClick()
                                End Sub
        answer.Start()
        Click(form, "LookForDirectory_Click")
    End Sub

    Private Shared Sub Click(form As Form1, handler As String)
        ' The handler gets the form itself as sender, as a real button event would give.
        form.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {form, EventArgs.Empty})
    End Sub

    Private Shared Function Find(Of T As Control)(form As Form1, name As String) As T
        ' The search also looks inside nested containers; a missing control makes index 0 throw.
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    ' Two files of four columns, three lines each; the second has no image structure record.
    Private Function TwoFiles() As Form1
        ' The first file holds pixels 1 to 12 and the second holds 13 to 24, so a 4 by 6 result
        ' shows that the second file's bytes were read as three more 4-column lines.
        Dim first As String = WriteLrit("a.lrit", ImageStructure(4, 3).Concat({4, 0, 4, 7}).ToArray(), Pixels.Take(12).ToArray())
        Dim second As String = WriteLrit("b.lrit", {4, 0, 5, 7, 7}, Pixels.Skip(12).ToArray())
        Dim form As Form1 = Browsed(first, second)
        form.Display()
        Return form
    End Function

    Private Shared Sub AssertGray(image As Image, pixels As Byte())
        Dim bitmap As New Bitmap(image)
        Assert.Equal(New Size(4, 6), bitmap.Size)
        For i As Integer = 0 To pixels.Length - 1
            ' Pixel i sits at column i Mod 4 and row i \ 4, so i = 5 is checked at (1, 1) with
            ' gray level 60.
            Assert.Equal(Color.FromArgb(255, pixels(i), pixels(i), pixels(i)).ToArgb(), bitmap.GetPixel(i Mod 4, i \ 4).ToArgb())
        Next
    End Sub

    ''' <summary>
    ''' The values run from 10 to 240, so every one of them fits in a byte.
    ''' </summary>
    Private Shared ReadOnly Pixels As Byte() = Enumerable.Range(1, 24).Select(Function(i) CByte(i * 10)).ToArray()

    <Fact>
    Public Sub Display_StacksFilesAsOneGrayImage()
        Dim form As Form1 = TwoFiles()
        Assert.Equal("X:4 Y:6", Find(Of TextBox)(form, "ImageSize").Text)
        AssertGray(Find(Of PictureBox)(form, "PictureBox1").Image, Pixels)
        Assert.True(Find(Of Button)(form, "btnZoom").Enabled)
        Assert.True(Find(Of Button)(form, "btnSave").Enabled)
    End Sub

    <Fact>
    Public Sub Browse_TakesCancelAndTwelveFiles()
        Dim form As New Form1()
        ' Cancelling must leave the size box empty.
        Browse(form, False)
        Assert.Equal("", Find(Of TextBox)(form, "ImageSize").Text)
        ' Twelve one-line files stacked together must give twelve lines.
        Browse(form, True, Enumerable.Range(0, 12).Select(Function(i) WriteLrit(i & ".lrit", ImageStructure(4, 1), Pixels.Take(4).ToArray())).ToArray())
        Assert.Equal("X:4 Y:12", Find(Of TextBox)(form, "ImageSize").Text)
    End Sub

    <Fact>
    Public Sub Zoom_FitsToWindowAndBack()
        Dim form As Form1 = TwoFiles()
        Dim picture As PictureBox = Find(Of PictureBox)(form, "PictureBox1")
        ' Each click toggles between fit-to-window and natural size.
        Click(form, "btnZoom_Click")
        Assert.Equal(PictureBoxSizeMode.Zoom, picture.SizeMode)
        Assert.Equal(DockStyle.Fill, picture.Dock)
        Click(form, "btnZoom_Click")
        Assert.Equal(PictureBoxSizeMode.AutoSize, picture.SizeMode)
        Assert.Equal(DockStyle.None, picture.Dock)
    End Sub

    <Fact>
    Public Sub Save_WritesBmpBesideFirstFile()
        Click(TwoFiles(), "btnSave_Click")
        ' The bitmap is written under the first file's name with its extension swapped.
        Dim saved As String = Path.Combine(Folder, "a.bmp")
        Assert.Equal("BM", Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(saved), 0, 2))
        ' Using releases the file lock that Image.FromFile holds.
        Using image As Image = Image.FromFile(saved)
            AssertGray(image, Pixels)
        End Using
    End Sub

    <Fact>
    Public Sub Display_RejectsBadHeaders()
        Dim truncated As String = Path.Combine(Folder, "short.lrit")
        IO.File.WriteAllBytes(truncated, New Byte(9) {})
        ' Cases: a file shorter than the primary header, a header length below 16, a length past
        ' the end of a 16-byte file, a two-byte record, a five-byte structure record, and 6001
        ' columns.
        Dim files As String() = {
            truncated,
            WriteLrit("low.lrit", {}, {}, 10),
            WriteLrit("long.lrit", {}, {}, 1000),
            WriteLrit("cut.lrit", {4, 0}, {}),
            WriteLrit("zero.lrit", {4, 0, 0, 7}, {}),
            WriteLrit("structure.lrit", {1, 0, 9, 8, 0}, {}),
            WriteLrit("large.lrit", ImageStructure(6001, 1), {})}
        For Each file As String In files
            ' Each bad file is loaded alone, so one failure cannot mask another.
            Assert.Throws(Of InvalidDataException)(Sub() Browsed(file).Display())
        Next
    End Sub

End Class
