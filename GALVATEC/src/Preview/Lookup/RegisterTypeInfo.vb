' Holds one register type as an immutable CSLA object with a single string value.
' GetRegisterTypeInfo builds it from the current SafeDataReader row through the private
' constructor and Fetch. That same string serves as identity and as text form.
Namespace Preview.Lookup

    ''' <summary>
    ''' RegisterTypeInfo readonly info object.
    ''' </summary>
    <Serializable()> _
Public Class RegisterTypeInfo
        Inherits Csla.ReadOnlyBase(Of RegisterTypeInfo)

#Region " Business Methods "

        Private mRegisterType As String

        Public ReadOnly Property RegisterType() As String
            Get
                Return mRegisterType
            End Get
        End Property

        ''' <summary>
        ''' Equality and hashing use the register type string itself, so two objects holding the
        ''' same text are equal.
        ''' </summary>
        Protected Overrides Function GetIdValue() As Object
            Return mRegisterType
        End Function

        Public Overrides Function ToString() As String
            ' Returns the same value as the RegisterType property.
            Return mRegisterType
        End Function

#End Region

#Region " Factory Methods "

        Friend Shared Function GetRegisterTypeInfo(ByVal dr As Csla.Data.SafeDataReader) As RegisterTypeInfo
            Return New RegisterTypeInfo(dr)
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
            ' SafeDataReader gives an empty string for a NULL column, which then also becomes the
            ' identity value.
            mRegisterType = dr.GetString("RegisterType")
        End Sub
#End Region

    End Class

End Namespace
