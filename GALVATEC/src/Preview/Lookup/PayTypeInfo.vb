' Holds one pay type as an immutable CSLA object: key, code, export code, description, current
' flag and sort value. It is built only through GetPayTypeInfo, which passes the reader's current
' row to the private constructor. That constructor resets the fields and then runs Fetch. Every
' property getter checks read authorization before returning its field.
Namespace Preview.Lookup

    ''' <summary>
    ''' PayTypeInfo readonly info object.
    ''' </summary>
    <Serializable()> _
Public Class PayTypeInfo
        Inherits Csla.ReadOnlyBase(Of PayTypeInfo)

#Region " Business Methods "

        Private mPayTypekey As Integer
        Private mPayTypeCode As String
        Private mPayTypeExportCode As String
        Private mPayTypeDesc As String
        Private mCurrent As Boolean
        Private mSort As Integer

        Public ReadOnly Property PayTypeKey() As Integer
            Get
                ' CanReadProperty(True) throws if the caller may not read this property; its
                ' Boolean result is not needed.
                CanReadProperty(True)
                Return mPayTypekey
            End Get
        End Property

        Public ReadOnly Property PayTypeCode() As String
            Get
                CanReadProperty(True)
                Return mPayTypeCode
            End Get
        End Property

        Public ReadOnly Property PayTypeExportCode() As String
            Get
                CanReadProperty(True)
                Return mPayTypeExportCode
            End Get
        End Property

        Public ReadOnly Property PayTypeDesc() As String
            Get
                CanReadProperty(True)
                Return mPayTypeDesc
            End Get
        End Property

        Public ReadOnly Property Current() As Boolean
            Get
                CanReadProperty(True)
                Return mCurrent
            End Get
        End Property

        Public ReadOnly Property Sort() As Integer
            Get
                CanReadProperty(True)
                Return mSort
            End Get
        End Property

        ''' <summary>
        ''' Identity is the integer key, not the code, so two pay types sharing a code but with
        ''' different keys are not equal.
        ''' </summary>
        Protected Overrides Function GetIdValue() As Object
            Return mPayTypekey
        End Function

        ''' <summary>
        ''' The code is the text form, for example when the object is shown in a list.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return mPayTypeCode
        End Function

#End Region

#Region " Factory Methods "

        Friend Shared Function GetPayTypeInfo(ByVal dr As Csla.Data.SafeDataReader) As PayTypeInfo
            Return New PayTypeInfo(dr)
        End Function

        ''' <summary>
        ''' In VB, assigning Nothing to an Integer or Boolean gives 0 or False. A bare instance
        ''' therefore has key 0, Sort 0, Current False and empty strings.
        ''' </summary>
        Private Sub New()
            ' Require use of factory methods.
            mPayTypekey = Nothing
            mPayTypeCode = String.Empty
            mPayTypeExportCode = String.Empty
            mPayTypeDesc = String.Empty
            mCurrent = Nothing
            mSort = Nothing
        End Sub

        Private Sub New(ByVal dr As Csla.Data.SafeDataReader)
            ' The same defaults are set as in the bare constructor, and then Fetch overwrites all
            ' six fields from the row.
            mPayTypekey = Nothing
            mPayTypeCode = String.Empty
            mPayTypeExportCode = String.Empty
            mPayTypeDesc = String.Empty
            mCurrent = Nothing
            mSort = Nothing
            Fetch(dr)
        End Sub

#End Region

#Region " Data Access "

        Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)

            ' SafeDataReader maps a NULL column to 0, an empty string or False, so a NULL Sort
            ' becomes 0 rather than an error.
            mPayTypekey = dr.GetInt32("PayTypeKey")
            mPayTypeCode = dr.GetString("PayTypeCode")
            mPayTypeExportCode = dr.GetString("PayTypeExportCode")
            mPayTypeDesc = dr.GetString("PayTypeDesc")
            ' The column name Current is read as stored; a NULL value becomes False.
            mCurrent = dr.GetBoolean("Current")
            mSort = dr.GetInt32("Sort")

        End Sub

#End Region

    End Class

End Namespace
