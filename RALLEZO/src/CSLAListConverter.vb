' Turns lookup lists into JSON for the browser through JavaScriptSerializer, which sends any
' object whose type is listed in SupportedTypes to Serialize. Serialize picks the branch for the
' list's type and walks its rows. It builds one small dictionary per row through AddToList, with
' the code as "i" and the label as "l", and some branches add "m", "n", "c", "cc" or "wt". The
' rows are returned wrapped with their count. The type list is built once into a shared field, and
' Deserialize returns Nothing, so JSON is never read back into these types.
Imports System.Collections.Generic
Imports Csla
Imports System.Web.Script.Serialization
Imports GALVATEC.Common
Imports GALVATEC


Public Class CSLAListConverter
    Inherits JavaScriptConverter
    ''' <summary>
    ''' Shared by every instance and filled on the first read of SupportedTypes; being public, any
    ''' assignment to it replaces the set of types the serializer routes here.
    ''' </summary>
    Public Shared typelist As List(Of Type) = Nothing

    ''' <summary>
    ''' Returns Nothing for every input, so these list types only travel from server to browser.
    ''' </summary>
    Public Overrides Function Deserialize(ByVal dictionary As System.Collections.Generic.IDictionary(Of String, Object), ByVal type As System.Type, ByVal serializer As System.Web.Script.Serialization.JavaScriptSerializer) As Object
        Return Nothing
    End Function

    ''' <summary>
    ''' Only the first branch whose type test passes runs, and an object matching none of them still
    ''' yields a result with count 0 and empty data. For a pay type list of two rows the output is
    ''' {count: 2, data: [{i: code1, l: desc1}, {i: code2, l: desc2}]}.
    ''' </summary>
    Public Overrides Function Serialize(ByVal obj As Object, ByVal serializer As System.Web.Script.Serialization.JavaScriptSerializer) As System.Collections.Generic.IDictionary(Of String, Object)
        Dim RowList As New List(Of Dictionary(Of String, Object))

        If TypeOf obj Is Preview.Lookup.PayTypeList Then
            With DirectCast(obj, Preview.Lookup.PayTypeList)
                For Each row As Preview.Lookup.PayTypeInfo In obj
                    AddToList(RowList, row.PayTypeCode, row.PayTypeDesc)
                Next
            End With
        ElseIf TypeOf obj Is Preview.Lookup.EquipList Then
            With DirectCast(obj, Preview.Lookup.EquipList)
                For Each row As Preview.Lookup.EquipInfo In obj
                    AddToList(RowList, row.EquipCode, row.EquipDesc)
                Next
            End With
        ElseIf TypeOf obj Is Preview.Lookup.CBCodeList Then
            With DirectCast(obj, Preview.Lookup.CBCodeList)
                For Each row As Preview.Lookup.CBCodeInfo In obj
                    AddToList(RowList, row.CBCode, row.CBDesc)
                Next
            End With
        ElseIf TypeOf obj Is Preview.Lookup.WorkTypeList Then
            With DirectCast(obj, Preview.Lookup.WorkTypeList)
                For Each row As Preview.Lookup.WorkTypeInfo In obj
                    ' Uses the row returned by the two-argument AddToList to add the long
                    ' description under "m" once "i" and "l" are set.
                    AddToList(RowList, row.Code, row.WorkTypeDesc)("m") = row.WorkTypeLongDesc
                Next
            End With
        ElseIf TypeOf obj Is Preview.Lookup.JobList Then
            With DirectCast(obj, Preview.Lookup.JobList)
                Dim r As Dictionary(Of String, Object)
                For Each row As Preview.Lookup.JobInfo In obj
                    r = AddToList(RowList, row.JobNumber, row.Description)
                    ' Job rows carry client code, client name, the CB code flag and the default
                    ' work type under "c", "n", "cc" and "wt", beside the job number in "i" and
                    ' the description in "l".
                    r("c") = row.ClientCode
                    r("n") = row.ClientName
                    r("cc") = row.UseCBCode
                    r("wt") = row.DefaultWorktType
                Next
            End With
        ElseIf TypeOf obj Is Preview.Lookup.RegJobList Then
            With DirectCast(obj, Preview.Lookup.RegJobList)
                For Each row As Preview.Lookup.RegJobInfo In obj
                    ' The four-argument overload puts the client code in "m", so these rows have
                    ' the same three keys as work type rows but hold a client code there.
                    AddToList(RowList, row.JobNumber, row.Description, row.ClientCode)
                Next
            End With
        ElseIf TypeOf obj Is Preview.Lookup.TaskTypeList Then
            With DirectCast(obj, Preview.Lookup.TaskTypeList)
                For Each row As Preview.Lookup.TaskTypeInfo In obj
                    AddToList(RowList, row.TaskCode, row.TaskDesc)
                Next
            End With
        ElseIf TypeOf obj Is Preview.Lookup.ClientTypeList Then
            With DirectCast(obj, Preview.Lookup.ClientTypeList)
                For Each row As Preview.Lookup.ClientTypeInfo In obj
                    ' The description serves as both code and label, so "i" holds text rather than
                    ' a code; client relations below do the same.
                    AddToList(RowList, row.Description, row.Description)
                Next
            End With
        ElseIf TypeOf obj Is Preview.Lookup.ClientRelationList Then
            With DirectCast(obj, Preview.Lookup.ClientRelationList)
                For Each row As Preview.Lookup.ClientRelationInfo In obj
                    AddToList(RowList, row.Description, row.Description)
                Next
            End With
        ElseIf TypeOf obj Is Preview.Lookup.RegisterTypeList Then
            With DirectCast(obj, Preview.Lookup.RegisterTypeList)
                For Each row As Preview.Lookup.RegisterTypeInfo In obj
                    ' Only a code is sent; the label is an empty string rather than absent, so
                    ' every row still has an "l" key, as with diary statuses below.
                    AddToList(RowList, row.RegisterType, "")
                Next
            End With
        ElseIf TypeOf obj Is Preview.Lookup.ClientList Then
            With DirectCast(obj, Preview.Lookup.ClientList)
                For Each row As Preview.Lookup.ClientInfo In obj
                    AddToList(RowList, row.ClientCode, row.CompanyName)
                Next
            End With
        ElseIf TypeOf obj Is Preview.Lookup.DiaryStatusList Then
            With DirectCast(obj, Preview.Lookup.DiaryStatusList)
                For Each row As Preview.Lookup.DiaryStatusInfo In obj
                    AddToList(RowList, row.StatusDesc, "")
                Next
            End With
        ElseIf TypeOf obj Is Preview.Lookup.RecipientList Then
            With DirectCast(obj, Preview.Lookup.RecipientList)
                For Each row As Preview.Lookup.RecipientInfo In obj
                    ' Here "l" holds the recipient type and "m" the recipient id, not a
                    ' description.
                    AddToList(RowList, row.Name, row.Type, row.RecipientId)
                Next
            End With
        ElseIf TypeOf obj Is Preview.Lookup.TaskCodeList Then
            With DirectCast(obj, Preview.Lookup.TaskCodeList)
                For Each row As Preview.Lookup.TaskCodeInfo In obj
                    Dim r As Dictionary(Of String, Object)
                    ' Task code rows are labelled with the job number; the employee code goes in
                    ' "m" and the task description, passed through Helper.PlainTextEx with False,
                    ' in "n".
                    r = AddToList(RowList, row.TaskCode, row.JobNo)
                    r("m") = row.EmpCode
                    r("n") = Helper.PlainTextEx(row.TaskDesc, False)
                Next
            End With
        ElseIf TypeOf obj Is Preview.Lookup.EmpList Then
            With DirectCast(obj, Preview.Lookup.EmpList)
                For Each row As Preview.Lookup.EmpInfo In obj
                    AddToList(RowList, row.EmpCode, row.FullName)
                Next
            End With
        ElseIf TypeOf obj Is Preview.[Global].FieldAttributeList Then
            For Each row As Preview.[Global].FieldAttributeInfo In obj
                AddToList(RowList, row.FieldName, row.Attribute)
            Next
        End If

        ' The count always equals the number of rows added, 0 when the list is empty or its type
        ' matched no branch.
        Return New Dictionary(Of String, Object)() From {{"count", RowList.Count}, {"data", RowList}}
    End Function

    ''' <summary>
    ''' Creates a row with just "i" and "l", appends it to list and returns it, so callers can set
    ''' more keys through the indexer.
    ''' </summary>
    Private Function AddToList(ByVal list As List(Of Dictionary(Of String, Object)), ByVal id As Object, ByVal desc As Object) As Dictionary(Of String, Object)
        Dim row = New Dictionary(Of String, Object)()
        row.Add("i", id)
        row.Add("l", desc)
        list.Add(row)
        Return row
    End Function
    ''' <summary>
    ''' Like the two-argument form but also sets "m"; it returns nothing, so callers cannot add
    ''' further keys to the row.
    ''' </summary>
    Private Sub AddToList(ByVal list As List(Of Dictionary(Of String, Object)), ByVal id As Object, ByVal desc As Object, ByVal link As Object)
        Dim row = New Dictionary(Of String, Object)()
        row.Add("i", id)
        row.Add("l", desc)
        row.Add("m", link)
        list.Add(row)
    End Sub
    Private Sub AddToList(ByVal list As List(Of Dictionary(Of String, Object)), ByVal items As Object())
        Dim row = New Dictionary(Of String, Object)()
        For Each item As Object In items
        Next
    End Sub

    ''' <summary>
    ''' Lists the same sixteen list types that Serialize has branches for; a type listed here
    ''' without a branch would serialize as an empty list, and a branch whose type is missing here
    ''' is never reached by the serializer.
    ''' </summary>
    Public Overrides ReadOnly Property SupportedTypes As System.Collections.Generic.IEnumerable(Of System.Type)
        Get
            ' Built on the first read; later reads return the same cached list.
            If typelist Is Nothing Then
                Dim list As New List(Of Type)()
                list.Add(GetType(Preview.Lookup.PayTypeList))
                list.Add(GetType(Preview.Lookup.TaskTypeList))
                list.Add(GetType(Preview.Lookup.JobList))
                list.Add(GetType(Preview.Lookup.RegJobList))
                list.Add(GetType(Preview.Lookup.WorkTypeList))
                list.Add(GetType(Preview.Lookup.CBCodeList))
                list.Add(GetType(Preview.Lookup.EquipList))
                list.Add(GetType(Preview.Lookup.ClientRelationList))
                list.Add(GetType(Preview.Lookup.ClientTypeList))
                list.Add(GetType(Preview.Lookup.RegisterTypeList))
                list.Add(GetType(Preview.Lookup.ClientList))
                list.Add(GetType(Preview.Lookup.DiaryStatusList))
                list.Add(GetType(Preview.Lookup.RecipientList))
                list.Add(GetType(Preview.Lookup.EmpList))
                list.Add(GetType(Preview.Lookup.TaskCodeList))
                list.Add(GetType(Preview.[Global].FieldAttributeList))
                typelist = list
            End If
            Return typelist
        End Get
    End Property
End Class
