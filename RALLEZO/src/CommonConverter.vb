' Gives JavaScriptSerializer a two-way mapping between NameValueCollection and a flat JSON object.
' Deserialize copies each JSON key into a new collection, and Serialize copies each key back out.
' SupportedTypes is built once in a shared list and also names BrokenRulesCollection, which
' Serialize writes as an empty object.
Imports System.Web.Script.Serialization

Public Class CommonConverter
  Inherits JavaScriptConverter

  Public Shared typelist As List(Of Type) = Nothing

  Public Overrides Function Deserialize(ByVal dictionary As System.Collections.Generic.IDictionary(Of String, Object), _
        ByVal type As Type, ByVal serializer As System.Web.Script.Serialization.JavaScriptSerializer) As Object

    ' Any other target type yields Nothing.
    If type Is GetType(System.Collections.Specialized.NameValueCollection) Then
      Dim nv As New System.Collections.Specialized.NameValueCollection
      For Each keyVal As String In dictionary.Keys
        ' Each value is passed through CStr, so numbers and booleans become their string form.
        ' Because the source is a dictionary, no key is added twice.
        nv.Add(keyVal, CStr(dictionary(keyVal)))
      Next
      Return nv
    Else
      Return Nothing
    End If

  End Function


  Public Overrides Function Serialize(ByVal obj As Object, ByVal serializer As System.Web.Script.Serialization.JavaScriptSerializer) As System.Collections.Generic.IDictionary(Of String, Object)

    Dim jsobject As New Dictionary(Of String, Object)

    If TypeOf obj Is System.Collections.Specialized.NameValueCollection Then
      Dim nv As System.Collections.Specialized.NameValueCollection = CType(obj, System.Collections.Specialized.NameValueCollection)
      For Each key As String In nv.Keys
        ' The indexer joins multiple values for one key with commas, so a key added with "1" and
        ' then "2" is written as "1,2".
        jsobject(key) = nv(key)
      Next
    End If

    Return jsobject

  End Function

  Public Overrides ReadOnly Property SupportedTypes() As IEnumerable(Of Type)
    Get
      ' singleton pattern 
      If typelist Is Nothing Then
        Dim list As New List(Of Type)
        list.Add(GetType(System.Collections.Specialized.NameValueCollection))
        list.Add(GetType(Csla.Validation.BrokenRulesCollection))
        typelist = list
      End If
      Return typelist
    End Get
  End Property

End Class
