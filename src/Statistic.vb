Public Class Statistic
    ''' <summary>
    ''' One count per three-second tick, read as 2-byte values after the file header; with several
    ''' files, the counts of all of them together.
    ''' </summary>
    Public datas() As Int16
    ''' <summary>
    ''' Only the single-file constructor sets it, to one inner array holding that file's 5-byte
    ''' header.
    ''' </summary>
    Public dateBytes()()As Byte
    
    Sub New(ByVal file As String)
        Dim fs As New System.IO.FileStream(file, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        Dim dateBytes(4) As Byte
        fs.Read(dateBytes, 0, dateBytes.Length)
        Me.dateBytes = New Byte()() {dateBytes}
        
        ' This is everything after the 5-byte header, so a 17-byte file gives 12 bytes here and 6
        ' values below; an odd trailing byte is dropped by the \ 2.
        Dim bufferByte(Math.Max(fs.Length - dateBytes.Length, 0) - 1) As Byte
        fs.Read(bufferByte, 0, bufferByte.Length)
        fs.Close()
       
        Dim tempDatas(bufferByte.Length \ 2 - 1) As Int16
        Dim subBytes(1)As Byte
        Dim i, j As Integer
        For j = 0 To tempDatas.Length - 1
            subBytes(0) = bufferByte(i)
            i += 1
            subBytes(1) = bufferByte(i)
            i += 1
            tempDatas(j) = bytesToInt_2B(subBytes)
        Next
        datas = tempDatas
        
    End Sub
    
    ''' <summary>
    ''' Reads every file in turn, then merges the per-file arrays into datas.
    ''' </summary>
    Sub New(ByVal files() As String)
上:
        Dim dateBytess(files.Length - 1)() As Byte
        Dim datass(files.Length - 1)() As Int16
        Dim i As Integer
        Dim j As Integer
        Dim fs As IO.FileStream
        Dim dateBytes() As Byte
        Dim bufferByte() As Byte
        Dim tempDatas() As Int16
        Dim subBytes(1)As Byte
        For i = 0 To files.Length - 1
            fs = New IO.FileStream(files(i), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
            ' A file this short is deleted if possible and dropped from files, and the whole pass
            ' restarts at 上 with arrays sized to the shorter list, so files already read are read
            ' again.
            If fs.Length < 7 Then '特殊情况处理。正常的file至少也会是8字节长。
                fs.Close()
                Try
                    Kill(files(i))
                Catch e As exception 
                End Try
                files=removeStrFromStrs(i,files)
                GoTo 上
            End If
            
            ' ReDim makes a new array on each pass, so every dateBytess and datass entry keeps its
            ' own file's data.
            ReDim dateBytes(4)
            fs.Read(dateBytes, 0, dateBytes.Length)
            dateBytess(i) = dateBytes
        
            ReDim bufferByte(fs.Length - dateBytes.Length - 1)
            fs.Read(bufferByte, 0, bufferByte.Length)
            fs.Close()
        
            ReDim tempDatas(bufferByte.Length \ 2 - 1)
            j = 0
            For k As Integer = 0 To tempDatas.Length - 1
                subBytes(0) = bufferByte(j)
                j += 1
                subBytes(1) = bufferByte(j)
                j += 1
                tempDatas(k) = bytesToInt_2B(subBytes)
            Next
            
            datass(i) = tempDatas
        Next
            datas = int16ssToint16s(datass)
    End Sub
    
    ''' <summary>
    ''' Sums each full block of 1200 values, which at 3 s per value is one hour; 2500 values give 2
    ''' points and the last 100 are left out, and under 1200 values give an empty array.
    ''' </summary>
    Public Function get24Points() As Integer()
    Dim tempPoints(datas.Length \ 1200 - 1) As Integer
    Dim i, j, k As Integer
    For i = 0 To tempPoints.Length - 1
        For j = 0 To 1200 - 1
            tempPoints(i) += datas(k)
            k += 1
        Next
    Next
    Return tempPoints
    End Function
    
    ''' <summary>
    ''' Total finds over all stored ticks.
    ''' </summary>
    Public Function getEmailLength() As Integer
    Dim tempNum As integer
    For i As Integer = 0 To datas.Length - 1
        tempNum += datas(i)
    Next
    Return tempNum  
End Function
    
    ''' <summary>
    ''' Seconds of searching, three per stored value, so 1200 values give 3600.
    ''' </summary>
    Public Function getUserTime() As Long
	  	Return datas.Length*3
    End Function 
    
End Class
