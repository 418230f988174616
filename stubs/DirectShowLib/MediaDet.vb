' Stand-in for DirectShow Editing Services' media detector (MediaDet): the streams of a file, their
' media types, lengths and frame rates, and a bitmap file of the frame at a given time.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Namespace DES

    <ComImport, Guid("6441dc82-16be-484c-ba8f-90ea6173884e"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Public Interface IMediaDet
        <PreserveSig> Function get_OutputStreams(<Out> ByRef streams As Integer) As Integer
        <PreserveSig> Function put_CurrentStream(ByVal stream As Integer) As Integer
        <PreserveSig> Function get_StreamLength(<Out> ByRef length As Double) As Integer
        <PreserveSig> Function put_Filename(<MarshalAs(UnmanagedType.BStr)> ByVal fileName As String) As Integer
        <PreserveSig> Function get_FrameRate(<Out> ByRef frameRate As Double) As Integer
        <PreserveSig> Function get_StreamMediaType(<MarshalAs(UnmanagedType.IUnknown)> ByVal mediaType As AMMediaType) As Integer
        <PreserveSig> Function WriteBitmapBits(ByVal streamTime As Double, ByVal width As Integer, ByVal height As Integer, <MarshalAs(UnmanagedType.BStr)> ByVal fileName As String) As Integer
    End Interface

    <ComImport, Guid("a931cb22-0569-4272-a3fe-1962517bf45c")>
    Public Class MediaDetComObject
    End Class

    Public Class MediaDet
        Inherits MediaDetComObject

        Shared Sub New()
            ExtensibleClassFactory.RegisterObjectCreationCallback(AddressOf Create)
        End Sub

        Private Shared Function Create(ByVal aggregator As IntPtr) As IntPtr
            Return Marshal.GetIUnknownForObject(New MediaDetObject())
        End Function
    End Class

    <ComVisible(True), ClassInterface(ClassInterfaceType.None)>
    Friend Class MediaDetObject
        Implements IMediaDet

        Private Const E_INVALIDARG As Integer = &H80070057
        Private _media As MediaFile
        Private _stream As Integer

        Private ReadOnly Property Current As MediaStream
            Get
                If _media Is Nothing OrElse _stream >= _media.Streams.Count Then Return Nothing
                Return _media.Streams(_stream)
            End Get
        End Property

        Public Function put_Filename(ByVal fileName As String) As Integer Implements IMediaDet.put_Filename
            Dim hr As Integer
            _media = MediaFile.Open(fileName, hr)
            _stream = 0
            Return hr
        End Function

        Public Function get_OutputStreams(ByRef streams As Integer) As Integer Implements IMediaDet.get_OutputStreams
            streams = If(_media Is Nothing, 0, _media.Streams.Count)
            Return 0
        End Function

        Public Function put_CurrentStream(ByVal stream As Integer) As Integer Implements IMediaDet.put_CurrentStream
            If _media Is Nothing OrElse stream < 0 OrElse stream >= _media.Streams.Count Then Return E_INVALIDARG
            _stream = stream
            Return 0
        End Function

        Public Function get_StreamLength(ByRef length As Double) As Integer Implements IMediaDet.get_StreamLength
            If Current Is Nothing Then Return E_INVALIDARG
            length = Current.Length / 10000000.0
            Return 0
        End Function

        Public Function get_FrameRate(ByRef frameRate As Double) As Integer Implements IMediaDet.get_FrameRate
            If Current Is Nothing Then Return E_INVALIDARG
            frameRate = If(Current.IsVideo AndAlso Current.FrameTime > 0, 10000000.0 / Current.FrameTime, 0)
            Return 0
        End Function

        ''' <summary>
        ''' Only formatType and the format block are filled; MediaDet also fills the major type,
        ''' subtype and sample fields, which this AMMediaType lacks.
        ''' </summary>
        Public Function get_StreamMediaType(ByVal mediaType As AMMediaType) As Integer Implements IMediaDet.get_StreamMediaType
            If Current Is Nothing Then Return E_INVALIDARG
            If Current.IsVideo Then
                Dim header As New VideoInfoHeader With {.AvgTimePerFrame = Current.FrameTime}
                header.BmiHeader.Width = Current.Width
                header.BmiHeader.Height = Math.Abs(Current.Height)
                mediaType.formatType = FormatType.VideoInfo
                mediaType.formatSize = Marshal.SizeOf(header)
                mediaType.formatPtr = Marshal.AllocCoTaskMem(mediaType.formatSize)
                Marshal.StructureToPtr(header, mediaType.formatPtr, False)
            Else
                mediaType.formatType = FormatType.WaveEx
            End If
            Return 0
        End Function

        ''' <summary>
        ''' A frame that cannot be decoded is written as a black picture and 0 is returned; only
        ''' uncompressed 24- and 32-bit RGB is decoded here, while MediaDet uses the installed
        ''' decoders.
        ''' </summary>
        Public Function WriteBitmapBits(ByVal streamTime As Double, ByVal width As Integer, ByVal height As Integer, ByVal fileName As String) As Integer Implements IMediaDet.WriteBitmapBits
            If _media Is Nothing OrElse _media.Video Is Nothing OrElse width <= 0 OrElse height <= 0 Then Return E_INVALIDARG
            Using bitmap As New Bitmap(width, height, PixelFormat.Format24bppRgb)
                Using graphics As Graphics = Graphics.FromImage(bitmap), frame As Bitmap = _media.FrameAt(CLng(streamTime * 10000000.0))
                    graphics.Clear(Color.Black)
                    If frame IsNot Nothing Then graphics.DrawImage(frame, 0, 0, width, height)
                End Using
                bitmap.Save(fileName, ImageFormat.Bmp)
            End Using
            Return 0
        End Function
    End Class

End Namespace
