Imports System.IO

Public Class ErrorLogReader
    Dim mlstNum As String
    Dim mLogPath As String
    Dim ms As New List(Of String)

    Public Property lstNum() As String
        Get
            Return Me.mlstNum
        End Get

        Set(ByVal value As String)
            Me.mlstNum = value
        End Set
    End Property

    Public Property LogPath() As String
        Get
            Return Me.mLogPath
        End Get

        Set(ByVal value As String)
            Me.mLogPath = value
        End Set
    End Property

    Public ReadOnly Property logsList() As List(Of String)
        Get
            Return Me.ms
        End Get
    End Property

    'get number of line in text
    Public Function countL() As Integer
        Dim count As Integer = 0
        Dim sr As StreamReader = File.OpenText(mLogPath)
        While sr.Peek() <> -1
            sr.ReadLine()
            count += 1
        End While
        sr.Close()
        Return count
    End Function

    'get line number which has last error notification
    Public Sub getKey()
        Dim cnt As Integer = 0
        Dim tStr As String
        Dim sr As StreamReader = File.OpenText(mLogPath)
        While sr.Peek() <> -1
            cnt += 1
            tStr = getNo(sr.ReadLine())
            ' Stops at the first line with that number. If no line matches, logsList is left
            ' unchanged.
            If mlstNum = tStr Then    'find last notification No.
                getNextNo(cnt)
                sr.Close()
                Return
            End If
        End While
        sr.Close()
    End Sub

    'get line number which has new error notification in the notifier log
    Private Sub getNextNo(ByVal key As Integer)
        Dim cnt As Integer = 0
        Dim isStart As Boolean = False
        Dim sr As StreamReader = File.OpenText(mLogPath)
        While sr.Peek() <> -1
            cnt += 1
            If cnt = key Then isStart = True
            If isStart = True Then
                If mlstNum = getNo(sr.ReadLine()) Then
                    'do nothing
                Else
                    getNextStr(cnt)
                    sr.Close()
                    Return
                End If
            Else
                sr.ReadLine()
            End If
        End While
        sr.Close()
    End Sub

    'get new errors
    Private Sub getNextStr(ByVal key As Integer)
        ' Cleared first so logsList holds only the current batch of new lines.
        ms.Clear()
        Dim cnt As Integer = 0
        Dim isStart As Boolean = False
        Dim sr As StreamReader = File.OpenText(mLogPath)
        While sr.Peek() <> -1
            cnt += 1
            If cnt = key Then isStart = True
            If isStart = True Then
                ms.Add(sr.ReadLine())
            Else
                sr.ReadLine()
            End If
        End While
        sr.Close()
    End Sub

    'get error no.
    Private Function getNo(ByVal str As String) As String
        Dim num As String = ""
        ' Expects each line to carry the error number from index 31 up to a "]" no later than
        ' index 45, so at most 15 characters are taken; a shorter line gives what it has there.
        For i As Integer = 31 To Math.Min(45, str.Length - 1)
            If str.Chars(i) = "]" Then Exit For
            num += str.Chars(i)
        Next
        Return num
    End Function

    'check log file if there are new error notification
    Public Function hasNewError() As Boolean
        Dim isNew As Boolean = True
        Dim cntL As Integer = 0
        Dim sr As StreamReader = File.OpenText(mLogPath)
        While sr.Peek() <> -1
            ' Only the last line is compared, so an empty log counts as new.
            If countL() - 1 = cntL Then
                If mlstNum <> getNo(sr.ReadLine()) Then
                    'do notthing
                Else
                    isNew = False
                End If
                Exit While
            Else
                sr.ReadLine()
                cntL += 1
            End If
        End While
        sr.Close()
        Return isNew
    End Function

    'check file has item(s)
    Public Function hasItems() As Boolean
        Dim fReturn As Boolean = False
        Try
            Dim sr As StreamReader = File.OpenText(mLogPath)
            Do While sr.Peek() <> -1
                ' Blank lines alone do not count as items. A file that cannot be opened also gives
                ' False.
                If sr.ReadLine() <> "" Then fReturn = True
            Loop
            sr.Close()

        Catch ex As Exception
            fReturn = False
        End Try
        Return fReturn
    End Function
End Class
