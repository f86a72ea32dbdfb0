' Stand-in for FifaLibrary's DdsFile: one .dds image, decoded by the NuGet package Pfim 0.9.1.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Namespace FifaLibrary
    Public Class DdsFile
        Private m_Data As Byte()

        Public Sub New(path As String)
            m_Data = File.ReadAllBytes(path)
        End Sub

        ''' <summary>A compressed archived file is decompressed first.</summary>
        Public Sub New(file As FifaFile)
            If file.IsCompressed Then file.Decompress()
            m_Data = file.Data
        End Sub

        Friend Sub New(data As Byte())
            m_Data = data
        End Sub

        Public Function GetBitmap() As Bitmap
            Using s As New MemoryStream(m_Data), img As Pfim.IImage = Pfim.Pfim.FromStream(s)
                Dim format As PixelFormat
                Select Case img.Format
                    Case Pfim.ImageFormat.Rgba32 : format = PixelFormat.Format32bppArgb
                    Case Pfim.ImageFormat.Rgb24 : format = PixelFormat.Format24bppRgb
                    Case Pfim.ImageFormat.R5g6b5 : format = PixelFormat.Format16bppRgb565
                    Case Pfim.ImageFormat.R5g5b5 : format = PixelFormat.Format16bppRgb555
                    Case Pfim.ImageFormat.R5g5b5a1 : format = PixelFormat.Format16bppArgb1555
                    Case Else : Throw New NotSupportedException("DDS pixel format " & img.Format.ToString)
                End Select
                Dim bmp As New Bitmap(img.Width, img.Height, format)
                Dim bits As BitmapData = bmp.LockBits(New Rectangle(0, 0, img.Width, img.Height), ImageLockMode.WriteOnly, format)
                Dim rowBytes As Integer = Math.Min(img.Stride, bits.Stride)
                For y As Integer = 0 To img.Height - 1
                    Marshal.Copy(img.Data, y * img.Stride, IntPtr.Add(bits.Scan0, y * bits.Stride), rowBytes)
                Next
                bmp.UnlockBits(bits)
                Return bmp
            End Using
        End Function
    End Class
End Namespace
