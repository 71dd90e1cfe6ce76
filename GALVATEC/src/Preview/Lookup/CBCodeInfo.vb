' Holds one read-only lookup pair made of a code and its description. It is built from the current
' reader row through GetCBCodeInfo. The code is its identity, and the description is its display
' text.
#Region " Using statements "

Imports System.Data.SqlClient

Imports Csla
Imports Csla.Security
Imports Csla.Data

#End Region

Namespace Preview.Lookup

	<Serializable()> _
	Public Class CBCodeInfo
		Inherits ReadOnlyBase(Of CBCodeInfo)

#Region " Business Methods "

        ''' <summary>
        ''' Both fields start empty, so neither getter returns Nothing, even before Fetch runs.
        ''' </summary>
        Private mCBCode As String = String.Empty
		Private mCBDesc As String = String.Empty


#End Region

#Region " Properties "

		Public ReadOnly Property CBCode() As String
			Get
				' Each getter asks CSLA's authorization rules whether the caller may read it, and
				' throws if not.
				CanReadProperty(True)
				Return mCBCode
			End Get
		End Property

		Public ReadOnly Property CBDesc() As String
			Get
				CanReadProperty(True)
				Return mCBDesc
			End Get
		End Property

#End Region

#Region " Methods "

        Protected Overrides Function GetIdValue() As Object

            Return mCBCode

        End Function

		Public Overrides Function ToString() As String

            ' Returning the description makes bound list controls show the description rather than
            ' the code.
            Return mCBDesc

        End Function

#End Region

#Region " Data Access "

		Friend Shared Function GetCBCodeInfo(ByVal dr As SafeDataReader) As CBCodeInfo

			Return New CBCodeInfo(dr)

		End Function

		Private Sub New()
			' require use of factory methods 
		End Sub

		Private Sub New(ByVal dr As SafeDataReader)

			Fetch(dr)

		End Sub

	Private Sub Fetch(ByVal dr As SafeDataReader)

		mCBCode = dr.GetString("CBCode")
		mCBDesc = dr.GetString("CBDesc")

	End Sub

#End Region

  End Class

End Namespace
