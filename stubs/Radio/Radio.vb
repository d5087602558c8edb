' Stand-in for the two-way radio: answers the programming frames on standard input/output, so that what is written reads back.
' Frame (both ways): 5F 5F | body length (2 bytes, low first) | body | 55. Memory: one file per area in the folder given.
' Firmware sent by an upgrade is kept like an area: areas 80 and up, 64 KB each, in files 80, 81, ...
Imports System.IO
Imports System.Linq

Module Radio

    ReadOnly Areas As Byte() = {&H1, &H2, &H3, &H4, &H5, &H6, &H7, &H8, &HA, &HFF, &H32, &H4B, &H4D}
    ReadOnly Disconnect As Byte() = {&H0, &H26, &H0, &H23, &H2, &H0, &H51, &H11, &H1, &H0, &H0, &HFF, &HFF}
    Const MaxCount As Integer = 1024

    Dim Folder As String
    Dim InStream As Stream
    Dim OutStream As Stream
    ReadOnly Pending As New System.Collections.Generic.List(Of Byte)   ' bytes given back after a malformed frame

    Function Main(args As String()) As Integer
        If args.Length <> 1 Then
            Console.Error.WriteLine("usage: Radio.exe <memory-folder>")
            Return 2
        End If
        Folder = args(0)
        Directory.CreateDirectory(Folder)
        InStream = Console.OpenStandardInput()
        OutStream = Console.OpenStandardOutput()
        Try
            Dim previous As Integer = -1
            Do
                Dim b As Integer = ReadBytes(1)(0)
                If previous = &H5F AndAlso b = &H5F Then
                    previous = -1
                    Dim body As Byte() = ReadBody()
                    Dim reply As Byte() = If(body Is Nothing, Nothing, Answer(body))
                    If reply IsNot Nothing Then Send(reply)
                Else
                    previous = b
                End If
            Loop
        Catch ex As EndOfStreamException
            Return 0
        End Try
    End Function

    ' Reads exactly count bytes, given-back bytes first; throws EndOfStreamException when the input ends.
    Function ReadBytes(count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim done As Integer = Math.Min(count, Pending.Count)
        Pending.CopyTo(0, buffer, 0, done)
        Pending.RemoveRange(0, done)
        While done < count
            Dim n As Integer = InStream.Read(buffer, done, count - done)
            If n <= 0 Then Throw New EndOfStreamException()
            done += n
        End While
        Return buffer
    End Function

    ' Reads what follows 5F 5F: length, body and the closing 55. When the frame is malformed, gives
    ' back the bytes read so the search for the next 5F 5F goes on right after this one, and returns Nothing.
    Function ReadBody() As Byte()
        Dim size As Byte() = ReadBytes(2)
        Dim length As Integer = size(0) Or (CInt(size(1)) << 8)
        If length < 1 OrElse length > 6 + MaxCount Then
            Pending.InsertRange(0, size)
            Return Nothing
        End If
        Dim body As Byte() = ReadBytes(length)
        Dim last As Byte() = ReadBytes(1)
        If last(0) <> &H55 Then
            Pending.InsertRange(0, size.Concat(body).Concat(last))
            Return Nothing
        End If
        Return body
    End Function

    ' The reply body for a request body, or Nothing when the request is to be dropped.
    Function Answer(body As Byte()) As Byte()
        If body.SequenceEqual(Disconnect) Then Return body.Concat({CByte(0)}).ToArray()   ' echo + status 00: 19 bytes
        Select Case body(0)
            Case &H43
                If body.Length <> 15 Then Return Nothing
                Dim digits As String = System.Text.Encoding.ASCII.GetString(body, 1, 14)
                If Not digits.All(Function(c) c >= "0"c AndAlso c <= "9"c) Then Return Nothing
                File.WriteAllText(Path.Combine(Folder, "clock"), digits)
                Return New Byte() {&H43, &H0}
            Case &H52, &H57
                If body.Length < 6 OrElse (Array.IndexOf(Areas, body(1)) < 0 AndAlso body(1) < &H80) Then Return Nothing
                Dim offset As Integer = body(2) Or (CInt(body(3)) << 8)
                Dim count As Integer = body(4) Or (CInt(body(5)) << 8)
                If count > MaxCount Then Return Nothing
                Dim name As String = Path.Combine(Folder, body(1).ToString("X2"))
                Dim memory As Byte() = If(File.Exists(name), File.ReadAllBytes(name), New Byte() {})
                If body(0) = &H52 Then
                    If body.Length <> 6 Then Return Nothing
                    Dim reply(6 + count - 1) As Byte
                    Array.Copy(body, reply, 6)
                    For i As Integer = 0 To count - 1
                        reply(6 + i) = If(offset + i < memory.Length, memory(offset + i), CByte(&HFF))
                    Next
                    Return reply
                End If
                If body.Length <> 6 + count Then Return Nothing
                If memory.Length < offset + count Then
                    Dim old As Integer = memory.Length
                    ReDim Preserve memory(offset + count - 1)
                    For i As Integer = old To memory.Length - 1
                        memory(i) = &HFF
                    Next
                End If
                Array.Copy(body, 6, memory, offset, count)
                File.WriteAllBytes(name, memory)
                Return body.Take(6).ToArray()
        End Select
        Return Nothing
    End Function

    ' Wraps a body in 5F 5F | length | body | 55 and writes it out at once.
    Sub Send(body As Byte())
        Dim frame(body.Length + 4) As Byte
        frame(0) = &H5F
        frame(1) = &H5F
        frame(2) = CByte(body.Length And &HFF)
        frame(3) = CByte(body.Length >> 8)
        body.CopyTo(frame, 4)
        frame(frame.Length - 1) = &H55
        OutStream.Write(frame, 0, frame.Length)
        OutStream.Flush()
    End Sub

End Module
