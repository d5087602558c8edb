''' <summary>
''' Holds the text lines used to save and load codeplug files, and reads the lines of a text file
''' into an array held by the caller.
''' </summary>
Module File
    Public WDAT(3000) As String         '存档/读档的行
    ''' <summary>
    ''' 读入文本文件的各行到 D(0..N-1)
    ''' </summary>
    Public Function FileLoad(Path As String, D() As String, ByRef N As Integer) As Boolean
        N = 0
        Try
            For Each S As String In System.IO.File.ReadAllLines(Path)
                D(N) = S : N += 1
            Next
            Return True
        Catch ex As Exception
            运行记录用时(TVDebug, False, Path & " " & ex.Message, 0)
            Return False
        End Try
    End Function
End Module
