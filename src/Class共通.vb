''' <summary>
''' File helpers shared by the program: whole-file reads and writes, and the existence check used
''' for the settings file.
''' </summary>
Public Class Class共通

    ''' <summary>
    ''' Reads the whole file into buf, which is sized to the file, and sets nbyt to its length.
    ''' </summary>
    Public Shared Sub Read_ファイル(ByVal cfilename As String, ByRef buf() As Byte, ByRef nbyt As Integer)
        buf = System.IO.File.ReadAllBytes(cfilename)
        nbyt = buf.Length
    End Sub

    ''' <summary>
    ''' Writes the first nbyt bytes of buf to the file, replacing it. ierr is 0 on success and 1
    ''' when the file can't be written.
    ''' </summary>
    Public Shared Sub Write_ファイル(ByVal cfilename As String, ByVal buf() As Byte, ByVal nbyt As Integer, ByRef ierr As Integer)
        Try
            Using fs As New System.IO.FileStream(cfilename, System.IO.FileMode.Create, System.IO.FileAccess.Write)
                fs.Write(buf, 0, nbyt)
            End Using
            ierr = 0
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            ierr = 1
        End Try
    End Sub

    ''' <summary>
    ''' Sets iexist to 0 when the file exists, and to 1 when it doesn't.
    ''' </summary>
    Public Shared Sub Check_ファイル存在(ByVal cfilename As String, ByRef iexist As Integer)
        iexist = If(System.IO.File.Exists(cfilename), 0, 1)
    End Sub

End Class
