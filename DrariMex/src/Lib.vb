Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions

''' <summary>
''' Shared helpers for reading embedded scripts and running them against SQL Server.
''' </summary>
Public NotInheritable Class [Lib]
      ''' <summary>
      ''' The name must be the full manifest resource name, including the namespace prefix, e.g.
      ''' "DrariMex.tblJobs.sql".
      ''' </summary>
      Public Shared Function GetMyResourceString(ByVal name As String) As String
            Using stream As Stream = Assembly.GetExecutingAssembly.GetManifestResourceStream(name)
                  Using sr As StreamReader = New StreamReader(stream)
                        Return sr.ReadToEnd()
                  End Using
            End Using
      End Function

      Public Shared Sub ExecuteSql(ByVal cn As SqlConnection, ByVal sql As String, ByVal useTransaction As Boolean)
            ' GO is a batch separator, not T-SQL, so the script is cut at every line that holds
            ' GO alone (maybe followed by a -- comment) and each piece is sent as its own batch.
            ' Multiline makes ^ and $ match at the start and end of each line.
            Dim batches() As String = Regex.Split(sql, "^GO[ \t]*(?:--.*)?\r?$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
            Dim trans As SqlTransaction = Nothing

            If useTransaction Then
                  trans = cn.BeginTransaction
            End If

            Using cm As SqlCommand = cn.CreateCommand
                  cm.Connection = cn
                  If useTransaction Then cm.Transaction = trans

                  For Each s As String In batches
                        ' Empty pieces are skipped, e.g. the one before a GO on the first line.
                        If s.Length > 0 Then
                              cm.CommandText = s
                              cm.CommandType = CommandType.Text
                              Try
                                    cm.ExecuteNonQuery()
                              Catch e As SqlException
                                    ' With a transaction, the first failing batch undoes every
                                    ' batch already run from this script.
                                    If useTransaction AndAlso trans.Connection IsNot Nothing Then
                                          trans.Rollback()
                                    End If
                                    Throw e
                              End Try
                        End If
                  Next
            End Using

            If useTransaction Then
                  ' Reached only when every batch succeeded.
                  trans.Commit()
            End If
      End Sub

End Class
