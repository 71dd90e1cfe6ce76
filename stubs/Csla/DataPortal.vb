' Stands in for CSLA .NET (3.x style): the local data portal, which creates business objects and
' calls their DataPortal_XYZ methods by reflection.
Imports System.Reflection

''' <summary>
''' Unlike CSLA's data portal, this one calls no DataPortal_OnDataPortalInvoke or
''' DataPortal_OnDataPortalInvokeComplete hook and honours no Transactional attribute; only the
''' DataPortal_XYZ method itself runs.
''' </summary>
Public NotInheritable Class DataPortal

    Private Sub New()
    End Sub

    Public Shared Function Create(Of T)() As T
        Dim obj As Object = NewObject(GetType(T))
        CallMethod(obj, "DataPortal_Create", Nothing, "Create")
        MarkNew(obj)
        Return DirectCast(obj, T)
    End Function

    Public Shared Function Fetch(Of T)() As T
        Return Fetch(Of T)(Nothing)
    End Function

    Public Shared Function Fetch(Of T)(ByVal criteria As Object) As T
        Dim obj As Object = NewObject(GetType(T))
        CallMethod(obj, "DataPortal_Fetch", criteria, "Fetch")
        If TypeOf obj Is Core.BusinessBase Then DirectCast(obj, Core.BusinessBase).DataPortalMarkOld()
        Return DirectCast(obj, T)
    End Function

    ''' <summary>Deletes the object that criteria names; the criteria class is nested in its business class.</summary>
    Public Shared Sub Delete(ByVal criteria As Object)
        Dim obj As Object = NewObject(criteria.GetType().DeclaringType)
        CallMethod(obj, "DataPortal_Delete", criteria, "Delete")
    End Sub

    ''' <summary>Deleted objects are deleted, new ones inserted, the others updated.</summary>
    Friend Shared Function Update(ByVal obj As Core.BusinessBase) As Object
        ' Update is Friend here and takes only a BusinessBase, so only this assembly can call it,
        ' unlike CSLA's public generic DataPortal.Update(Of T).
        If obj.IsDeleted Then
            If Not obj.IsNew Then CallMethod(obj, "DataPortal_DeleteSelf", Nothing, "Update")
            obj.DataPortalMarkNew()
        ElseIf obj.IsNew Then
            CallMethod(obj, "DataPortal_Insert", Nothing, "Update")
            obj.DataPortalMarkOld()
        Else
            CallMethod(obj, "DataPortal_Update", Nothing, "Update")
            obj.DataPortalMarkOld()
        End If
        Return obj
    End Function

    Private Shared Sub MarkNew(ByVal obj As Object)
        If TypeOf obj Is Core.BusinessBase Then DirectCast(obj, Core.BusinessBase).DataPortalMarkNew()
    End Sub

    Private Shared Function NewObject(ByVal type As Type) As Object
        Return Activator.CreateInstance(type, True)
    End Function

    ''' <summary>
    ''' Calls the named method, looking from the most derived class down, taking an exact
    ''' criteria type before one the criteria is assignable to.
    ''' </summary>
    Private Shared Sub CallMethod(ByVal obj As Object, ByVal name As String, ByVal criteria As Object, ByVal operation As String)
        Dim method As MethodInfo = FindMethod(obj.GetType(), name, criteria)
        If method Is Nothing Then
            Throw New DataPortalException("DataPortal." & operation & " failed (" & name & " not found)", New MissingMethodException(obj.GetType().FullName, name), obj)
        End If
        Try
            method.Invoke(obj, If(criteria Is Nothing, New Object() {}, New Object() {criteria}))
        Catch ex As TargetInvocationException
            Throw New DataPortalException("DataPortal." & operation & " failed (" & ex.InnerException.Message & ")", ex.InnerException, obj)
        End Try
    End Sub

    Private Shared Function FindMethod(ByVal type As Type, ByVal name As String, ByVal criteria As Object) As MethodInfo
        Const flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly
        Dim t As Type = type
        While t IsNot Nothing
            Dim found As MethodInfo = Nothing
            For Each m As MethodInfo In t.GetMethods(flags)
                If m.Name <> name Then Continue For
                Dim p As ParameterInfo() = m.GetParameters()
                If criteria Is Nothing Then
                    If p.Length = 0 Then Return m
                ElseIf p.Length = 1 Then
                    If p(0).ParameterType Is criteria.GetType() Then Return m
                    If found Is Nothing AndAlso p(0).ParameterType.IsInstanceOfType(criteria) Then found = m
                End If
            Next
            If found IsNot Nothing Then Return found
            t = t.BaseType
        End While
        Return Nothing
    End Function

End Class

''' <summary>A data portal call failed; BusinessException is what the business object threw.</summary>
<Serializable()> _
Public Class DataPortalException
    Inherits Exception

    <NonSerialized()> Private ReadOnly mBusinessObject As Object

    Public Sub New(ByVal message As String, ByVal ex As Exception, ByVal businessObject As Object)
        MyBase.New(message, ex)
        mBusinessObject = businessObject
    End Sub

    Public ReadOnly Property BusinessObject() As Object
        Get
            Return mBusinessObject
        End Get
    End Property

    Public ReadOnly Property BusinessException() As Exception
        Get
            Return InnerException
        End Get
    End Property

End Class
