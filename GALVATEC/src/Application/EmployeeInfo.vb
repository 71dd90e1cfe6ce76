' Loads a read-only record of one employee by code through CSLA's data portal. A GetEmployeeInfo
' overload wraps the code in a private Criteria, and DataPortal.Fetch builds the object through
' the private constructor. DataPortal_Fetch then fills it from the first row of dbo.spEmployeeGet.
' A display name is built from surname and first name at load time, and after that the values can
' only be read.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Configuration
Imports Csla
Imports Csla.Data
Namespace Application
<Serializable()> _
  Public Class EmployeeInfo
    Inherits ReadOnlyBase(Of EmployeeInfo)

#Region " Business Methods "

    Private mEmpCode As String = String.Empty
    Private mFirstName As String = String.Empty
    Private mSurname As String = String.Empty
    Private mEmpName As String = String.Empty
    Private mDefCBCode As String = String.Empty
    ''' <summary>
    ''' Assigning Nothing to a Decimal gives 0.
    ''' </summary>
    Private mCurSalary As Decimal = Nothing
    Private mIntSalaryUnits As Integer = 0

    Public ReadOnly Property EmpCode() As String
        Get
            CanReadProperty(True)
            Return mEmpCode
        End Get
    End Property

    Public ReadOnly Property FirstName() As String
        Get
            CanReadProperty(True)
            Return mFirstName
        End Get
    End Property

    Public ReadOnly Property Surname() As String
        Get
            CanReadProperty(True)
            Return mSurname
        End Get
    End Property

    Public ReadOnly Property EmpName() As String
        Get
            CanReadProperty(True)
            Return mEmpName
        End Get
    End Property

    Public ReadOnly Property DefCBCode() As String
        Get
            CanReadProperty(True)
            Return mDefCBCode
        End Get
    End Property

    Public ReadOnly Property CurSalary() As Decimal
        Get
            CanReadProperty(True)
            Return mCurSalary
        End Get
    End Property

    Public ReadOnly Property IntSalaryUnits() As Integer
        Get
            CanReadProperty(True)
            Return mIntSalaryUnits
        End Get
    End Property

    Protected Overrides Function GetIdValue() As Object

        ' Uses the code read from the row, so an object fetched for a code with no row has an
        ' empty identity.
        Return mEmpCode
    End Function

#End Region

#Region " Authorization Rules "

    ''' <summary>
    ''' No rules are added, so the CanReadProperty(True) checks in the getters have no rule from
    ''' this class to apply.
    ''' </summary>
    Protected Overrides Sub AddAuthorizationRules()

    End Sub

#End Region

#Region "Criteria Class"
    <Serializable()> _
    Private Class Criteria
        Private mEmpCode As String
        Public ReadOnly Property EmpCode() As String
            Get
                Return mEmpCode
            End Get
        End Property

        Private mJobNumber As String
        Public ReadOnly Property JobNumber() As String
            Get
                Return mJobNumber
            End Get
        End Property

        Public Sub New(ByVal empCode As String)
            Me.mEmpCode = empCode
        End Sub

        Public Sub New(ByVal empCode As String, ByVal jobNumber As String)
            mEmpCode = empCode
            mJobNumber = jobNumber
        End Sub

    End Class
#End Region

#Region "Factory Methods"

    ''' <summary>
    ''' Always returns True, and no permission check comes before the fetch.
    ''' </summary>
    Public Shared Function CanGetObject() As Boolean
        Return True
    End Function

    Public Shared Function GetEmployeeInfo(ByVal empCode As String) As EmployeeInfo
        Return DataPortal.Fetch(Of EmployeeInfo)(New Criteria(empCode))
    End Function

    Public Shared Function GetEmployeeInfo(ByVal empCode As String, ByVal jobNumber As String) As EmployeeInfo
        Return DataPortal.Fetch(Of EmployeeInfo)(New Criteria(empCode, jobNumber))
    End Function

    ''' <summary>
    ''' Private so that instances come only from the factory methods through the data portal.
    ''' </summary>
    Private Sub New()
        ' Prevent direct creation    
    End Sub

    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using cn As New SqlConnection(ConfigurationManager.ConnectionStrings("LatiWeb").ConnectionString)
            cn.Open()
            Using cm As SqlCommand = cn.CreateCommand
                cm.CommandText = "dbo.spEmployeeGet"
                cm.CommandType = CommandType.StoredProcedure
                ' The procedure receives one parameter, @empCode, taken from the criteria.
                cm.Parameters.AddWithValue("@empCode", criteria.EmpCode)

                Using dr As SafeDataReader = New SafeDataReader(cm.ExecuteReader)
                    ' With no row, every field keeps its initial value: empty strings and 0.
                    If dr.Read Then
                        ' Init all fields with variables
                        mEmpCode = dr.GetString("EmpCode")
                        mFirstName = dr.GetString("FirstName")
                        mSurname = dr.GetString("Surname")
                        ' For surname X and first name Y the name becomes "X, Y". SafeDataReader
                        ' turns null columns into empty strings, so if both are null the name is
                        ' ", ".
                        mEmpName = mSurname & ", " & mFirstName
                        mDefCBCode = dr.GetString("DefCBCode")
                        mCurSalary = dr.GetDecimal("Salary")
                        ' GetInt16 reads SalaryUnits as a 16-bit value that is widened into the
                        ' Integer field, and a null gives 0.
                        mIntSalaryUnits = dr.GetInt16("SalaryUnits")
                    End If
                End Using
            End Using
        End Using
    End Sub
#End Region

End Class
End Namespace
