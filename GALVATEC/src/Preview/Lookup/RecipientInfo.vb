' Holds one recipient as an immutable CSLA object: an id, a display name and a type string.
' GetRecipientInfo builds it from the current SafeDataReader row through the private constructor
' and Fetch. Identity comes from the id and the text form from the name.
Namespace Preview.Lookup
    <Serializable()> _
Public Class RecipientInfo
        Inherits Csla.ReadOnlyBase(Of RecipientInfo)

#Region " Business Methods "

        Private mRecipientId As String
        Private mName As String
        Private mType As String

        Public ReadOnly Property RecipientId() As String
            Get
                Return mRecipientId
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return mName
            End Get
        End Property

        Public ReadOnly Property Type() As String
            Get
                Return mType
            End Get
        End Property

        ''' <summary>
        ''' Two recipients with the same RecipientId compare and hash as equal, whatever their
        ''' names.
        ''' </summary>
        Protected Overrides Function GetIdValue() As Object
            Return mRecipientId
        End Function

        Public Overrides Function ToString() As String
            ' The name, not the id, is the text form.
            Return mName
        End Function

#End Region

#Region " Factory Methods "

        Friend Shared Function GetRecipientInfo(ByVal dr As Csla.Data.SafeDataReader) As RecipientInfo
            Return New RecipientInfo(dr)
        End Function

        Private Sub New()
            ' Require use of factory methods.
        End Sub

        Private Sub New(ByVal dr As Csla.Data.SafeDataReader)
            Fetch(dr)
        End Sub

#End Region

#Region " Data Access "

        Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)
            ' All three columns are read as strings by name. A NULL column becomes an empty string
            ' through SafeDataReader.
            mRecipientId = dr.GetString("RecipientId")
            mName = dr.GetString("Name")
            mType = dr.GetString("Type")
        End Sub

#End Region

    End Class

End Namespace
