' Stand-in for DirectShow's source filters and decoders: reads a RIFF AVI (headers, and the frames
' of an uncompressed video stream), a RIFF WAVE file, or a still picture that System.Drawing opens.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Friend Class MediaStream
    Public IsVideo As Boolean
    ''' <summary>Length in 100-ns units.</summary>
    Public Length As Long
    ''' <summary>One frame's duration in 100-ns units (video only).</summary>
    Public FrameTime As Long
    Public Width, Height, BitCount, Compression As Integer
    ''' <summary>File offset and size of each frame's data, in order.</summary>
    Public Frames As New List(Of KeyValuePair(Of Long, Integer))
End Class

Friend Class MediaFile
    Public Const E_FILE_NOT_FOUND As Integer = &H80070002
    Public Const VFW_E_UNSUPPORTED_STREAM As Integer = &H80040265

    Public ReadOnly Path As String
    Public ReadOnly Streams As New List(Of MediaStream)
    Private _still As Bitmap

    Private Sub New(ByVal path As String)
        Me.Path = path
    End Sub

    Public ReadOnly Property Duration As Long
        Get
            Dim longest As Long = 0
            For Each s As MediaStream In Streams
                longest = Math.Max(longest, s.Length)
            Next
            Return longest
        End Get
    End Property

    Public ReadOnly Property Video As MediaStream
        Get
            Return Streams.Find(Function(s) s.IsVideo)
        End Get
    End Property

    ''' <summary>
    ''' Opens a file, or returns Nothing with a negative HRESULT in hr for a missing file or one of
    ''' a kind it cannot read.
    ''' </summary>
    Public Shared Function Open(ByVal path As String, ByRef hr As Integer) As MediaFile
        hr = 0
        If String.IsNullOrEmpty(path) OrElse Not File.Exists(path) Then
            hr = E_FILE_NOT_FOUND
            Return Nothing
        End If
        Dim media As New MediaFile(path)
        Try
            Using reader As New BinaryReader(File.OpenRead(path))
                If reader.BaseStream.Length >= 12 AndAlso Ascii(reader.ReadBytes(4)) = "RIFF" Then
                    reader.ReadInt32()
                    Select Case Ascii(reader.ReadBytes(4))
                        Case "AVI "
                            media.ReadChunks(reader, reader.BaseStream.Length, Nothing)
                        Case "WAVE"
                            media.ReadWave(reader)
                    End Select
                End If
            End Using
            If media.Streams.Count = 0 Then media.ReadStill()
        Catch ex As Exception
            media.Streams.Clear()
        End Try
        If media.Streams.Count = 0 Then
            hr = VFW_E_UNSUPPORTED_STREAM
            Return Nothing
        End If
        Return media
    End Function

    Private Shared Function Ascii(ByVal bytes As Byte()) As String
        Return Encoding.ASCII.GetString(bytes)
    End Function

    ''' <summary>
    ''' Walks the chunks up to endPos, descending into LIST chunks. current is the stream whose
    ''' 'strh' and 'strf' are being read.
    ''' </summary>
    Private Sub ReadChunks(ByVal reader As BinaryReader, ByVal endPos As Long, ByRef current As MediaStream)
        While reader.BaseStream.Position + 8 <= endPos
            Dim id As String = Ascii(reader.ReadBytes(4))
            Dim size As Integer = reader.ReadInt32()
            Dim start As Long = reader.BaseStream.Position
            Dim chunkEnd As Long = Math.Min(start + size, endPos)
            If id = "LIST" Then
                Dim kind As String = Ascii(reader.ReadBytes(4))
                If kind = "strl" Then
                    current = New MediaStream()
                    Streams.Add(current)
                End If
                ReadChunks(reader, chunkEnd, current)
            ElseIf id = "strh" Then
                Dim fccType As String = Ascii(reader.ReadBytes(4))
                reader.ReadBytes(16)
                Dim scale As Integer = reader.ReadInt32()
                Dim rate As Integer = reader.ReadInt32()
                reader.ReadInt32()
                Dim length As Integer = reader.ReadInt32()
                current.IsVideo = (fccType = "vids")
                If rate > 0 Then
                    current.FrameTime = CLng(10000000.0 * scale / rate)
                    current.Length = CLng(10000000.0 * length * scale / rate)
                End If
            ElseIf id = "strf" AndAlso current.IsVideo Then
                reader.ReadInt32()
                current.Width = reader.ReadInt32()
                current.Height = reader.ReadInt32()
                reader.ReadInt16()
                current.BitCount = reader.ReadInt16()
                current.Compression = reader.ReadInt32()
            ElseIf id.Length = 4 AndAlso Char.IsDigit(id(0)) AndAlso Char.IsDigit(id(1)) AndAlso (id.EndsWith("db") OrElse id.EndsWith("dc")) Then
                Dim index As Integer = CInt(id.Substring(0, 2))
                If index < Streams.Count AndAlso Streams(index).IsVideo Then
                    Streams(index).Frames.Add(New KeyValuePair(Of Long, Integer)(start, size))
                End If
            End If
            ' Chunks are padded to an even size.
            reader.BaseStream.Position = chunkEnd + (size And 1)
        End While
    End Sub

    Private Sub ReadWave(ByVal reader As BinaryReader)
        Dim byteRate As Integer = 0
        While reader.BaseStream.Position + 8 <= reader.BaseStream.Length
            Dim id As String = Ascii(reader.ReadBytes(4))
            Dim size As Integer = reader.ReadInt32()
            Dim start As Long = reader.BaseStream.Position
            If id = "fmt " Then
                reader.ReadBytes(8)
                byteRate = reader.ReadInt32()
            ElseIf id = "data" AndAlso byteRate > 0 Then
                Dim dataSize As Long = Math.Min(CLng(size) And &HFFFFFFFFL, reader.BaseStream.Length - start)
                Streams.Add(New MediaStream With {.Length = CLng(10000000.0 * dataSize / byteRate)})
            End If
            reader.BaseStream.Position = start + size + (size And 1)
        End While
    End Sub

    ''' <summary>
    ''' A still picture is a video stream of one frame, one second long.
    ''' </summary>
    Private Sub ReadStill()
        Try
            Using image As Image = Image.FromFile(Path)
                _still = New Bitmap(image)
            End Using
        Catch ex As Exception
            Return
        End Try
        Streams.Add(New MediaStream With {.IsVideo = True, .Width = _still.Width, .Height = _still.Height, .FrameTime = 10000000, .Length = 10000000})
    End Sub

    ''' <summary>
    ''' The index of the frame shown at time (100-ns units), within the video's frames.
    ''' </summary>
    Public Function FrameIndex(ByVal time As Long) As Integer
        Dim v As MediaStream = Video
        If v Is Nothing OrElse v.FrameTime <= 0 Then Return 0
        Return CInt(Math.Max(0, Math.Min(time \ v.FrameTime, Math.Max(v.Frames.Count, 1) - 1)))
    End Function

    ''' <summary>
    ''' The picture at time, or Nothing where the frame cannot be decoded (only uncompressed RGB
    ''' of 24 or 32 bits is).
    ''' </summary>
    Public Function FrameAt(ByVal time As Long) As Bitmap
        If _still IsNot Nothing Then Return New Bitmap(_still)
        Dim v As MediaStream = Video
        If v Is Nothing OrElse v.Frames.Count = 0 OrElse v.Compression <> 0 OrElse (v.BitCount <> 24 AndAlso v.BitCount <> 32) Then Return Nothing
        Dim frame As KeyValuePair(Of Long, Integer) = v.Frames(FrameIndex(time))
        Dim height As Integer = Math.Abs(v.Height)
        Dim stride As Integer = ((v.Width * v.BitCount + 31) \ 32) * 4
        If frame.Value < stride * height Then Return Nothing
        Dim data As Byte()
        Using stream As FileStream = File.OpenRead(Path)
            stream.Position = frame.Key
            data = New Byte(stride * height - 1) {}
            stream.Read(data, 0, data.Length)
        End Using
        Dim format As PixelFormat = If(v.BitCount = 24, PixelFormat.Format24bppRgb, PixelFormat.Format32bppRgb)
        Dim bitmap As New Bitmap(v.Width, height, format)
        Dim bits As BitmapData = bitmap.LockBits(New Rectangle(0, 0, v.Width, height), ImageLockMode.WriteOnly, format)
        For row As Integer = 0 To height - 1
            ' A positive height means the rows are stored bottom-up.
            Dim source As Integer = If(v.Height > 0, height - 1 - row, row) * stride
            Marshal.Copy(data, source, bits.Scan0 + row * bits.Stride, Math.Min(stride, Math.Abs(bits.Stride)))
        Next
        bitmap.UnlockBits(bits)
        Return bitmap
    End Function
End Class
