' Loads one or more LRIT files chosen in a file dialog and draws them as one greyscale image.
' Display reads each file's header, takes the width, height and bits per pixel from its type 1
' record, and then paints one byte per pixel into the shared 6000 by 6000 canvas. Each file's rows
' go below those of the files before it. Pixels, Lines and TotalLines carry the image size between
' Display, the save handler and the next load, so a new load must reset them first. The zoom
' button switches between a scrolled view at full size and a view scaled to fit the panel.
Imports System.IO

Public Class Form1

    Private TotalLines As Integer = 0
    ''' <summary>
    ''' Holds the rows of every file that has been loaded, starting at row 0. Display, and the save
    ''' handler, crop it to Pixels by TotalLines.
    ''' </summary>
    Private bm As New Bitmap(6000, 6000)
    Private bm1 As New Bitmap(1, 1)

    Private NumFiles As Object
    Private FileIndex As Object
    Private FileArray(10) As String
    ''' <summary>
    ''' False means the panel scrolls the image at full size. True means the image is scaled to fit
    ''' the panel.
    ''' </summary>
    Private Zoom As Object = False
    Private Pixels As Integer = 0
    Private Lines As Integer = 0
    ''' <summary>
    ''' Keeps the scroll offset as positive values, so that turning the zoom off restores the view
    ''' the user had before.
    ''' </summary>
    Private ScrollPos As Object = New Point(1, 1)

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Zoom and save stay disabled until Display has built an image.
        Me.btnZoom.Enabled = False
        Me.btnSave.Enabled = False

    End Sub

    Private Sub LookForDirectory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LookForDirectory.Click

        Me.LookForDirectory.Enabled = True
        Me.btnZoom.Enabled = False
        Me.btnSave.Enabled = False
        ' Clearing the counters makes the next Display start painting at row 0 of the canvas
        ' again.
        Zoom = False
        Pixels = 0
        Lines = 0
        TotalLines = 0

        If FileBrowser.ShowDialog = Windows.Forms.DialogResult.OK Then

            NumFiles = FileBrowser.FileNames.Length
            ReDim FileArray(NumFiles - 1)

            ' The first selected name is stored last and the other names move up one place. For
            ' names A, B and C the array becomes B, C, A.
            FileArray(NumFiles - 1) = FileBrowser.FileNames(0)


            For x = 0 To NumFiles - 2
                FileArray(x) = FileBrowser.FileNames(x + 1)
            Next
            TargetFile.Text = FileArray(0)

            ' The button stays disabled while loading and Display enables it again. DoEvents lets
            ' the form repaint before the long pixel loop starts.
            Me.LookForDirectory.Enabled = False
            Application.DoEvents()
            Display()
        End If

    End Sub

    Sub Display()

        Dim bm1 As Bitmap
        Dim x As Object
        Dim BitsPerPixel As Byte
        Dim rct As Rectangle
        Dim Compression As Object
        Dim Format As Imaging.PixelFormat
        Dim Pixel As Object
        Dim Header As Byte()
        ' Only the 16 fixed bytes of the primary header are read before the full header length is
        ' known.
        Dim UpToHere As Object = 16
        Dim RecordType As Object = 0
        Dim RecordLength As Integer = 0
        BitsPerPixel = 0
        

        For FileIndex = 0 To NumFiles - 1

            Dim br As BinaryReader
            Dim u As FileStream = New FileStream(FileArray(FileIndex), FileMode.Open, FileAccess.Read)
            br = New BinaryReader(u)
            Header = br.ReadBytes(UpToHere)

            If Header.Length < UpToHere Then
                br.Close()
                Throw New InvalidDataException("LRIT header is incomplete.")
            End If

            ' Bytes 4 to 7 hold the total header length in big-endian order. For example, 00 00 00
            ' 10 gives 16.
            Dim HeaderLength As Integer = (CInt(Header(4)) << 24) + (CInt(Header(5)) << 16) + (CInt(Header(6)) << 8) + Header(7)

            ' Below 16 the HeaderRecords size would be negative.
            If HeaderLength < UpToHere OrElse HeaderLength > u.Length Then
                br.Close()
                Throw New InvalidDataException("LRIT header length is out of range.")
            End If

            Dim HeaderRecords As Byte() = br.ReadBytes(HeaderLength - UpToHere)

            For x = 0 To (HeaderLength - UpToHere) - 1

                If x + 2 >= HeaderRecords.Length Then
                    br.Close()
                    Throw New InvalidDataException("LRIT header record is incomplete.")
                End If
                RecordType = HeaderRecords(x)
                ' Each record starts with a one-byte type and then a two-byte big-endian length
                ' that includes those three bytes.
                RecordLength = (CInt(HeaderRecords(x + 1)) << 8) + HeaderRecords(x + 2)
                If RecordLength < 1 Then
                    br.Close()
                    Throw New InvalidDataException("LRIT header record length is invalid.")
                End If
                ' A type 1 record is read at offsets 3 to 8, so all of them must lie inside
                ' HeaderRecords.
                If RecordType = 1 AndAlso x + 8 >= HeaderRecords.Length Then
                    br.Close()
                    Throw New InvalidDataException("LRIT image structure record is incomplete.")
                End If
                If RecordType = 1 Then
                    BitsPerPixel = HeaderRecords(x + 3)
                    Pixels = (CInt(HeaderRecords(x + 4)) << 8) + HeaderRecords(x + 5)
                    Lines = (CInt(HeaderRecords(x + 6)) << 8) + HeaderRecords(x + 7)
                    Compression = HeaderRecords(x + 8)
                End If
                ' Together with the increment from Next, this moves x to the start of the next
                ' record. A record at 0 with length 9 sets x to 8, and Next makes it 9.
                x = (x + RecordLength) - 1
            Next

            ' A file's rows go below the rows already painted, so the running total plus the new
            ' rows must fit within the canvas height.
            If Pixels > bm.Width OrElse TotalLines + Lines > bm.Height Then
                br.Close()
                Throw New InvalidDataException("LRIT image dimensions exceed the display area.")
            End If

            ' Each pixel takes one byte after the header, so a file needs at least Pixels times
            ' Lines bytes.
            If u.Length - HeaderLength < Pixels * Lines Then
                br.Close()
                Throw New InvalidDataException("LRIT image data is incomplete.")
            End If

            For y As Object = TotalLines To TotalLines + Lines - 1
                For x = 0 To Pixels - 1

                    Pixel = br.ReadByte
                    bm.SetPixel(x, y, Color.FromArgb(255, Pixel, Pixel, Pixel))
                Next

            Next
            TotalLines = TotalLines + Lines

            Me.PictureBox1.Image = bm
            br.Close()
            u.Close()
            Application.DoEvents()
        Next

        ' The crop width comes from the last file read, and the crop height covers every file
        ' loaded.
        rct = New Rectangle(0, 0, Pixels, TotalLines)
        Format = bm.PixelFormat
        bm1 = bm.Clone(rct, Format)
        PictureBox1.Image = bm1
        ImageSize.Text = "X:" & Pixels.ToString + " Y:" & TotalLines.ToString
        Me.LookForDirectory.Enabled = True
        Me.btnZoom.Enabled = True
        Me.btnSave.Enabled = True

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        bm1.Dispose()
        bm.Dispose()
        End

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        Dim rct As Rectangle
        Dim Format As Imaging.PixelFormat
        rct = New Rectangle(0, 0, Pixels, TotalLines)
        Format = bm.PixelFormat
        Dim bm1 As Bitmap = bm.Clone(rct, Format)
        ' Drops the last five characters of the first stored file name and adds .bmp. For example,
        ' x.lrit becomes x.bmp.
        bm1.Save(FileArray(0).Substring(0, FileArray(0).Length - 5) & ".bmp", Imaging.ImageFormat.Bmp)
        bm1.Dispose()

    End Sub

    Private Sub btnZoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoom.Click

        If Zoom = False Then
            ' AutoScrollPosition reads back as negative values, so they are negated here because
            ' setting the position takes positive values.
            ScrollPos = New Point(-Panel1.AutoScrollPosition.X, -Panel1.AutoScrollPosition.Y)
            Panel1.AutoScroll = False
            PictureBox1.Dock = DockStyle.Fill
            Me.PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
            Zoom = True
        Else
            Panel1.AutoScroll = True
            PictureBox1.Dock = DockStyle.None
            Me.PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize
            Panel1.AutoScrollPosition = ScrollPos
            Zoom = False
        End If

    End Sub

End Class
