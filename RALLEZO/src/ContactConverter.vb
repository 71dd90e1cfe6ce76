' Converts contact objects into dictionaries for JavaScriptSerializer in the same way as
' ClientConverter. List rows become one-letter grid keys, and full entries become "cts"-prefixed
' form keys. SupportedTypes is built once into a shared list, and Deserialize returns no object.
Imports System.Web
Imports System.Web.Script.Serialization
Imports System.IO.Compression

Public Class ContactConverter
  Inherits JavaScriptConverter

  Public Shared typelist As List(Of Type) = Nothing

  Public Overrides Function Deserialize(ByVal dictionary As System.Collections.Generic.IDictionary(Of String, Object), _
        ByVal type As Type, ByVal serializer As System.Web.Script.Serialization.JavaScriptSerializer) As Object

    ' Returns Nothing whatever the input.
    Return Nothing
  End Function


  Public Overrides Function Serialize(ByVal obj As Object, ByVal serializer As System.Web.Script.Serialization.JavaScriptSerializer) As System.Collections.Generic.IDictionary(Of String, Object)

    Dim jsobject As New Dictionary(Of String, Object)

    ' The type checks run against the runtime object; a type matching neither branch produces an
    ' empty dictionary.
    If TypeOf obj Is GALVATEC.Preview.Contact.List.ContactInfo Then

      Dim info As GALVATEC.Preview.Contact.List.ContactInfo = DirectCast(obj, GALVATEC.Preview.Contact.List.ContactInfo)
      jsobject("i") = info.ContactId
      jsobject("n") = info.Salutation
      jsobject("g") = info.GivenName
      jsobject("s") = info.Surname
      jsobject("c") = info.Comments
      jsobject("p") = info.Phone
      jsobject("e") = info.Email
      ' "m" carries the main-contact flag as a boolean, not as text.
      jsobject("m") = info.IsMainContact

    ElseIf TypeOf obj Is GALVATEC.Preview.Contact.ContactEntry Then

      ' Several key names break the prefix pattern: "ctgname" holds the given name and "ctsname"
      ' holds the surname. A page that binds these fields must use these exact names.
      Dim info As GALVATEC.Preview.Contact.ContactEntry = DirectCast(obj, GALVATEC.Preview.Contact.ContactEntry)

      jsobject("ctsid") = info.ContactID
      jsobject("ctssal") = info.Salutation
      jsobject("ctsname") = info.Surname
      jsobject("ctgname") = info.GivenName
      jsobject("ctstitle") = info.ContactTitle
      jsobject("ctsdept") = info.ContactDepartment
      jsobject("ctscname") = info.ContactCompanyName
      jsobject("ctsphone") = info.Phone
      jsobject("ctsfax") = info.ContactFax
      jsobject("ctsmob") = info.ContactMobile
      jsobject("ctsemail") = info.Email
      jsobject("ctscomments") = info.Comments
      jsobject("ctsoadd") = info.ContactAddress
      jsobject("ctsosuburb") = info.ContactSuburb
      jsobject("ctsostate") = info.ContactState
      jsobject("ctsozip") = info.ContactPostCode
      jsobject("ctsocountry") = info.ContactCountry
      jsobject("ctspadd") = info.ContactPostalAddress
      jsobject("ctspsuburb") = info.ContactPostalSuburb
      jsobject("ctspstate") = info.ContactPostalState
      jsobject("ctspzip") = info.ContactPostalPostCode
      jsobject("ctspcountry") = info.ContactPostalCountry

    End If

    Return jsobject

  End Function

  ''' <summary>
  ''' Filled on the first read and reused afterwards; adding a type here also needs a matching
  ''' branch in Serialize, or objects of that type are written empty.
  ''' </summary>
  Public Overrides ReadOnly Property SupportedTypes() As IEnumerable(Of Type)
    Get
      ' singleton pattern 
      If typelist Is Nothing Then
        Dim list As New List(Of Type)
        list.Add(GetType(GALVATEC.Preview.Contact.List.ContactInfo))
        list.Add(GetType(GALVATEC.Preview.Contact.ContactEntry))
        typelist = list
      End If
      Return typelist
    End Get
  End Property

End Class
