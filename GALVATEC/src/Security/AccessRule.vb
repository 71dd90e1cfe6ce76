Imports Csla
Imports Csla.Security
Imports System.Data.SqlClient
Imports Csla.Validation
Imports GALVATEC.Common.DataHelper

Namespace Security
Public Class AccessRule
    Inherits BusinessBase(Of AccessRule)

    ''' <summary>
    ''' The container ID is the only value GetIdValue returns, so it serves as this object's
    ''' identity. It can only be read from outside.
    ''' </summary>
    Private mIDContainer As Integer
    Private mContainerName As String
    Private mControlName As String
    Private mBusinessObject As String

    ReadOnly Property IDContainer() As Integer
        Get
            Return Me.mIDContainer
        End Get
    End Property

    ''' <summary>
    ''' This is the class's default property. The string argument is ignored by both the getter and
    ''' the setter, so every index reads or writes the same single field.
    ''' </summary>
    Default Property ControlName(ByVal vControlName As String) As String
        Get
            Return mControlName
        End Get
        Set(ByVal Value As String)
            ' Comparing first means assigning an equal value does not mark the object dirty, so an
            ' unchanged rule is not saved again.
            If mControlName <> Value Then
                mControlName = Value
                MarkDirty()
            End If
        End Set
    End Property


    ''' <summary>
    ''' As with ControlName, the argument is ignored and every call shares one field. It is not the
    ''' default property, so it must be called by name.
    ''' </summary>
    Property ContainerName(ByVal vContainerName As String) As String
        Get
            Return mContainerName
        End Get
        Set(ByVal Value As String)
            If mContainerName <> Value Then
                mContainerName = Value
                MarkDirty()
            End If
        End Set
    End Property

  
    Property BusinessObject() As String
        Get
            Return mBusinessObject
        End Get
        Set(ByVal Value As String)
            If mBusinessObject <> Value Then
                mBusinessObject = Value
                MarkDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' CSLA uses this value for equality and for identity within lists, so two rules with the same
    ''' container ID count as the same object.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return mIDContainer
    End Function

End Class
End Namespace
