' Holds one read-only pair of field name and attribute text, copied from the current row of a data
' reader. The friend factory passes the reader to the private constructor, which calls Fetch, so
' an instance exists only once both columns have been read.
Imports Microsoft.VisualBasic
Imports System
Imports Csla
Imports Csla.Data
Imports System.Data.SqlClient

Namespace Preview.Global

    <Serializable()> _
    Public Class FieldAttributeInfo
        Inherits ReadOnlyBase(Of FieldAttributeInfo)

#Region " Business Methods "

        Private mFieldName As String
        Private mAtttribute As String

        Public ReadOnly Property FieldName() As String
            Get
                Return mFieldName
            End Get
        End Property

        Public ReadOnly Property Attribute() As String
            Get
                Return mAtttribute
            End Get
        End Property
#End Region

#Region " Base Overrides "

        ''' <summary>
        ''' The base class uses this value as the object's identity, so two items with the same
        ''' FieldName are treated as the same object.
        ''' </summary>
        Protected Overrides Function GetIdValue() As Object
            Return mFieldName
        End Function

#End Region

#Region " Factory Methods "

        ''' <summary>
        ''' The reader must already be positioned on a row, because nothing here calls Read.
        ''' </summary>
        Friend Shared Function GetFieldAttributeInfo(ByVal dr As SafeDataReader) As FieldAttributeInfo
            Return New FieldAttributeInfo(dr)
        End Function

#End Region

#Region " Constructors "

        Private Sub New(ByVal dr As SafeDataReader)
            Fetch(dr)
        End Sub

#End Region

#Region " Data Access "

        ''' <summary>
        ''' Column names must match the result set exactly; SafeDataReader returns an empty string
        ''' rather than throwing for a null value.
        ''' </summary>
        Private Sub Fetch(ByVal dr As SafeDataReader)
            ' Value properties
            Me.mFieldName = dr.GetString("FieldName")
            Me.mAtttribute = dr.GetString("Attribute")
        End Sub

#End Region

    End Class

End Namespace
