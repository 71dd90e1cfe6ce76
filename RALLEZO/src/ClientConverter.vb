' Turns client objects into plain dictionaries for JavaScriptSerializer. Serialize branches on the
' runtime type: list rows get one-letter keys for grid display, and full entries get longer
' form-field keys. SupportedTypes tells the serializer which types to route here, and that list is
' built once and shared by every instance. Deserialize gives no object back for any input.
Imports System.Data
Imports System.Web
Imports System.Web.Script.Serialization
Imports System.IO.Compression

Public Class ClientConverter
  Inherits JavaScriptConverter

  ''' <summary>
  ''' Shared by every instance and filled lazily on the first read of SupportedTypes.
  ''' </summary>
  Public Shared typelist As List(Of Type) = Nothing

  Public Overrides Function Deserialize(ByVal dictionary As System.Collections.Generic.IDictionary(Of String, Object), _
        ByVal type As Type, ByVal serializer As System.Web.Script.Serialization.JavaScriptSerializer) As Object

    ' Returns Nothing for every dictionary and type passed in.
    Return Nothing
  End Function


  Public Overrides Function Serialize(ByVal obj As Object, ByVal serializer As System.Web.Script.Serialization.JavaScriptSerializer) As System.Collections.Generic.IDictionary(Of String, Object)

    Dim jsobject As New Dictionary(Of String, Object)

    ' The dictionary starts empty, so an object that matches neither branch serializes as an empty
    ' JSON object.
    If TypeOf obj Is GALVATEC.Preview.Client.List.ClientInfo Then

        Dim info As GALVATEC.Preview.Client.List.ClientInfo = DirectCast(obj, GALVATEC.Preview.Client.List.ClientInfo)
        ' These one-letter keys are the column names used by the client grid; Client.GetList
        ' accepts the same letters as sort codes, using "c" for this field.
        jsobject("i") = info.ClientCode
        jsobject("n") = info.CompanyName
        jsobject("t") = info.Category
        jsobject("r") = info.Relationship
        jsobject("a") = info.OfficeAddress
        jsobject("p") = info.Phone
        jsobject("f") = info.Fax

    ElseIf TypeOf obj Is GALVATEC.Preview.Client.ClientEntry Then

          ' The keys here use a "d" prefix for the standard fields and "cusrfld" for the twenty
          ' user fields, matching the form field names on the page.
          Dim info As GALVATEC.Preview.Client.ClientEntry = DirectCast(obj, GALVATEC.Preview.Client.ClientEntry)

          jsobject("dcode") = info.ClientCode
          jsobject("dname") = info.CompanyName
          jsobject("ddate") = info.LastUpdated.Text
          jsobject("dinactive") = info.InActive
          jsobject("dcompany") = info.IsCompany
          jsobject("drelation") = info.Relationship
          jsobject("dbtype") = info.BusinessType
          jsobject("dphone") = info.Phone
          jsobject("dfax") = info.Fax
          jsobject("dmobile") = info.Mobile
          jsobject("demail") = info.Email
          jsobject("doaddress") = info.OfficeAddress
          jsobject("dosuburb") = info.OfficeSuburb
          jsobject("dostate") = info.OfficeState
          jsobject("dozip") = info.OfficePostCode
          jsobject("docountry") = info.OfficeCountry
          jsobject("dpaddress") = info.PostalAddress
          jsobject("dpsuburb") = info.PostalSuburb
          jsobject("dpstate") = info.PostalState
          jsobject("dpzip") = info.PostalPostCode
          jsobject("dpcountry") = info.PostalCountry
          jsobject("dwebsite") = info.Website
          jsobject("dcomments") = info.Comments
          jsobject("dkeywords") = info.Keywords
          ' "{0:0%}" multiplies by 100 and rounds to a whole percent, so 0.25 becomes "25%" and
          ' 0.333 becomes "33%". The same format is applied to LoadingDiscount below.
          jsobject("dunitexcess") = String.Format("{0:0%}", info.LumpSumExcess)
          jsobject("dabn") = info.ABN
          jsobject("dloadingdisc") = String.Format("{0:0%}", info.LoadingDiscount)
          jsobject("dpaymentterms") = info.PaymentTerms
          jsobject("cusrfld1") = info.UserField1
          jsobject("cusrfld2") = info.UserField2
          jsobject("cusrfld3") = info.UserField3
          jsobject("cusrfld4") = info.UserField4
          jsobject("cusrfld5") = info.UserField5
          jsobject("cusrfld6") = info.UserField6
          jsobject("cusrfld7") = info.UserField7
          jsobject("cusrfld8") = info.UserField8
          jsobject("cusrfld9") = info.UserField9
          jsobject("cusrfld10") = info.UserField10
          jsobject("cusrfld11") = info.UserField11
          jsobject("cusrfld12") = info.UserField12
          jsobject("cusrfld13") = info.UserField13
          jsobject("cusrfld14") = info.UserField14
          jsobject("cusrfld15") = info.UserField15
          jsobject("cusrfld16") = info.UserField16
          jsobject("cusrfld17") = info.UserField17
          jsobject("cusrfld18") = info.UserField18
          jsobject("cusrfld19") = info.UserField19
          jsobject("cusrfld20") = info.UserField20

      End If

    Return jsobject

  End Function

  ''' <summary>
  ''' Lists three types, but Serialize fills fields for only two of them; an object of the third
  ''' type comes out empty.
  ''' </summary>
  Public Overrides ReadOnly Property SupportedTypes() As IEnumerable(Of Type)
    Get
      ' singleton pattern 
      If typelist Is Nothing Then

        Dim list As New List(Of Type)

        list.Add(GetType(GALVATEC.Preview.Client.List.ClientInfo))
        list.Add(GetType(GALVATEC.Preview.Client.ClientInfo))
        list.Add(GetType(GALVATEC.Preview.Client.ClientEntry))

        typelist = list
      End If
      Return typelist
    End Get
  End Property

End Class
