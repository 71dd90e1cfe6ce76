' Holds one piece of equipment's code and description as an immutable CSLA object. The friend
' factory GetEquipInfo builds it from the current row of a SafeDataReader through the private
' constructor and Fetch. Its property getters also check read authorization.
Namespace Preview.Lookup
    <Serializable()> _
Public Class EquipInfo
        Inherits Csla.ReadOnlyBase(Of EquipInfo)

#Region " Business Methods "

        Private mEquipCode As String
        Private mEquipDesc As String

        Public ReadOnly Property EquipCode() As String
            Get
                ' Asks the base class's authorization rules whether this property may be read.
                ' Passing True makes a denial throw instead of returning False.
                Me.CanReadProperty(True)
                Return mEquipCode
            End Get
        End Property

        Public ReadOnly Property EquipDesc() As String
            Get
                Me.CanReadProperty(True)
                Return mEquipDesc
            End Get
        End Property

        ''' <summary>
        ''' Instances are equal and hash alike when their equipment codes match.
        ''' </summary>
        Protected Overrides Function GetIdValue() As Object
            Return mEquipCode
        End Function

        Public Overrides Function ToString() As String
            ' Code and description are joined with no separator: code P12 and description Pump
            ' give P12Pump.
            Return mEquipCode & mEquipDesc
        End Function

#End Region

#Region " Factory Methods "

        Friend Shared Function GetEquipInfo(ByVal dr As Csla.Data.SafeDataReader) As EquipInfo
            Return New EquipInfo(dr)
        End Function

        Private Sub New()
            ' Require use of factory methods.
        End Sub

        Private Sub New(ByVal dr As Csla.Data.SafeDataReader)
            Me.Fetch(dr)
        End Sub

#End Region

#Region " Data Access "

        Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)

            ' SafeDataReader returns an empty string for a NULL column, so neither field ends up
            ' Nothing after a fetch.
            mEquipCode = dr.GetString("EquipCode")
            mEquipDesc = dr.GetString("EquipDesc")

        End Sub

#End Region

    End Class

End Namespace
