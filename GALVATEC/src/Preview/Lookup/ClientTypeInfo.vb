' Holds one read-only client-type lookup entry with a description, a sort number and a current
' flag. It is built from the current reader row through GetClientTypeInfo. The description is both
' its identity and its display text, so entries with the same description compare equal.
#Region " Using statements "

Imports System.Data.SqlClient

Imports Csla
Imports Csla.Security
Imports Csla.Data

#End Region

Namespace Preview.Lookup

    <Serializable()> _
    Public Class ClientTypeInfo : Inherits ReadOnlyBase(Of ClientTypeInfo)

#Region " Business Methods "

        Private _description As String = String.Empty
        ''' <summary>
        ''' Nothing gives the type's default value: 0 for Int16 and False for Boolean.
        ''' </summary>
        Private _sort As Int16 = Nothing
        Private _current As Boolean = Nothing

#End Region

#Region " Properties "

        Public ReadOnly Property Description() As String
            Get
                Return _description
            End Get
        End Property

        Public ReadOnly Property Sort() As Int16
            Get
                Return _sort
            End Get
        End Property

        Public ReadOnly Property Current() As Boolean
            Get
                Return _current
            End Get
        End Property

#End Region

#Region " Methods "

        Protected Overrides Function GetIdValue() As Object

            Return _description

        End Function

        Public Overrides Function ToString() As String

            ' Bound controls show the description, because ToString returns it.
            Return _description

        End Function

#End Region

#Region " Data Access "

        Friend Shared Function GetClientTypeInfo(ByVal dr As SafeDataReader) As ClientTypeInfo

            Return New ClientTypeInfo(dr)

        End Function

        Private Sub New()
            ' require use of factory methods 
        End Sub

        Private Sub New(ByVal dr As SafeDataReader)

            Fetch(dr)

        End Sub

        Private Sub Fetch(ByVal dr As SafeDataReader)

            _description = dr.GetString("Description")
            ' SqlClient does not convert between types, so Sort must be a smallint column and
            ' Current must be a bit column, or the read throws.
            _sort = dr.GetInt16("Sort")
            _current = dr.GetBoolean("Current")

        End Sub

#End Region

    End Class

End Namespace
