Imports System.IO
Module FileProcess

    ''' <summary>
    ''' Returns the whole file trimmed, or "" when the file does not exist.
    ''' </summary>
    Public Function GetOrderValidationTempFromFile(ByVal FileName As String) As String
        GetOrderValidationTempFromFile = ""
        If File.Exists(FileName) = True Then
            Using MysStream As New StreamReader(FileName)
                GetOrderValidationTempFromFile = MysStream.ReadToEnd.Trim
            End Using
        End If
    End Function

    Public Sub SaveUserName()
        ' False means overwrite, so the file holds only the latest name plus a newline, which
        ' LoadUserName trims off again.
        Using MyWriter = My.Computer.FileSystem.OpenTextFileWriter("C:\Stock\AtomBrokerData\TD_CA\UserName.txt", False)
            MyWriter.WriteLine(BK.UserName)
            MyWriter.Flush()
        End Using
    End Sub

    Public Sub SavePhoneNum()
        ' Overwrites the file the same way as SaveUserName, and LoadPhoneNum reads it back
        ' trimmed.
        Using MyWriter = My.Computer.FileSystem.OpenTextFileWriter("C:\Stock\AtomBrokerData\TD_CA\PhoneNum.txt", False)
            MyWriter.WriteLine(BK.MyPhoneNum)
            MyWriter.Flush()
        End Using
    End Sub

    ''' <summary>
    ''' When the file is absent, BK.UserName keeps whatever value it already had.
    ''' </summary>
    Public Sub LoadUserName()
        If File.Exists("C:\Stock\AtomBrokerData\TD_CA\UserName.txt") = True Then
            Using MysStream As New StreamReader("C:\Stock\AtomBrokerData\TD_CA\UserName.txt")
                BK.UserName = MysStream.ReadToEnd.Trim
            End Using
        End If
    End Sub

    ''' <summary>
    ''' When the file is absent, BK.MyPhoneNum is left unchanged.
    ''' </summary>
    Public Sub LoadPhoneNum()
        If File.Exists("C:\Stock\AtomBrokerData\TD_CA\PhoneNum.txt") = True Then
            Using MysStream As New StreamReader("C:\Stock\AtomBrokerData\TD_CA\PhoneNum.txt")
                BK.MyPhoneNum = MysStream.ReadToEnd.Trim
            End Using
        End If
    End Sub

    Public Sub SaveHoldingToFile()
        Dim tmpStr As String = ""
        ' Opening with False truncates the holdings file before writing.
        Using MyWriter = My.Computer.FileSystem.OpenTextFileWriter(GeneralClasses.TDHoldingFileName, False)
            MyWriter.WriteLine(tmpStr)
            MyWriter.Flush()
        End Using
    End Sub

    Public Sub SaveOrdersToFile()
        Dim tmpStr As String = ""
        ' Opening with False truncates the orders file before writing.
        Using MyWriter = My.Computer.FileSystem.OpenTextFileWriter(TDOrdersFileName, False)
            MyWriter.WriteLine(tmpStr)
            MyWriter.Flush()
        End Using
    End Sub

    Public Sub LoadHoldingFromFile()
        Dim tmpStr As String
        If File.Exists(TDHoldingFileName) Then
            Using MysStream As New StreamReader(TDHoldingFileName)
                While MysStream.Peek > 0
                    tmpStr = MysStream.ReadLine
                End While
            End Using
        End If
    End Sub

    Public Sub LoadOrdersFromFile()
        Dim tmpStr As String
        If File.Exists(TDOrdersFileName) Then
            Using MysStream As New StreamReader(TDOrdersFileName)
                While MysStream.Peek > 0
                    tmpStr = MysStream.ReadLine
                End While
            End Using
        End If
    End Sub

End Module
