' Maps a WebDAV contact item to and from typed properties. ReadRequest gives the PROPFIND body
' naming the contacts-schema properties to fetch. The constructor taking an ExchangeStoreResponse
' walks the returned prop element and fills the properties. SaveRequest turns whatever is set back
' into a propertyupdate body. Each value property except FileName lives in the private fields
' Hashtable through GetField and SetField, so a value never set reads as Nothing and is left out
' of the save body; ToXMLData escapes each value written into that body.
Imports System.Xml
Imports Calbefen.Library.ExchangeServices.WebDav
Namespace DTO
Public Class ExchangePerson
    Implements IWebDavItem

    ''' <summary>
    ''' Fixed PROPFIND body: the names under a:prop are the contacts-schema properties the server is
    ''' asked to return. The constructor's Select Case maps them back by namespace URI plus local
    ''' name, so a property added here also needs a Case there and an element in SaveRequest to
    ''' round-trip.
    ''' </summary>
    Private Const readPersonRequest As String = "<?xml version=""1.0""?>" & _
        "<a:propfind xmlns:a=""DAV:"" xmlns:c=""urn:schemas:contacts:"">" & _
        "<a:prop>" & _
        "<c:fileas/>" & _
        "<c:givenName/>" & _
        "<c:middlename/>" & _
        "<c:sn/>" & _
        "<c:homeCity/>" & _
        "<c:homeCountry/>" & _
        "<c:homeStreet/>" & _
        "<c:homeState/>" & _
        "<c:homePostalCode/>" & _
        "<c:homePhone/>" & _
        "<c:telephoneNumber/>" & _
        "<c:mobile/>" & _
        "<c:homefax />" & _
        "<c:email1/>" & _
        "<c:email2/>" & _
        "<c:email3/>" & _
        "<c:businesshomepage/>" & _
        "<c:title/>" & _
        "<c:o/>" & _
        "<c:department/>" & _
        "<c:pager/>" & _
        "<c:ttytddphone/>" & _
        "<c:l/>" & _
        "<c:co/>" & _
        "<c:street/>" & _
        "<c:st/>" & _
        "<c:postalcode/>" & _
        "<c:facsimiletelephonenumber/>" & _
        "<c:officetelephonenumber/>" & _
        "<c:organizationmainphone/>" & _
        "</a:prop>" & _
        "</a:propfind>"


    ''' <summary>
    ''' Backing store for the properties, keyed by the strings passed to GetField and SetField; a
    ''' key with no entry reads as Nothing, which SaveRequest treats as not set. A getter and its
    ''' setter must use the same key, as TTYTDDTelephone does with ttytdd.
    ''' </summary>
    Private fields As New Hashtable

    'Properties to save and manipulate
    Public Property ContactId() As Integer
        Get
            ' A missing entry comes back as Nothing, which converts to 0 for this Integer
            ' property; ContactId is neither filled from a response nor written to the save body.
            Return GetField("ContactId")
        End Get
        Set(ByVal Value As Integer)
            SetField("ContactId", Value)
        End Set
    End Property
    Public Property ContactName() As String
        Get
            Return GetField("ContactName")
        End Get
        Set(ByVal Value As String)
            SetField("ContactName", Value)
        End Set
    End Property


    Public Property FirstName() As String
        Get
            Return GetField("FirstName")
        End Get
        Set(ByVal Value As String)
            SetField("FirstName", Value)
        End Set
    End Property

    Public Property MiddleName() As String
        Get
            Return GetField("MiddleName")
        End Get
        Set(ByVal Value As String)
            SetField("MiddleName", Value)
        End Set
    End Property
    Public Property SurName() As String
        Get
            Return GetField("SurName")
        End Get
        Set(ByVal Value As String)
            SetField("SurName", Value)
        End Set
    End Property
    ''' <summary>
    ''' The getter hands back the ExchangeAddress reference stored in fields, so setting a field on
    ''' the returned object, as the constructor does, changes the stored address without calling the
    ''' setter.
    ''' </summary>
    Public Property HomeAddress() As ExchangeAddress
        Get
            Return GetField("HomeAddress")
        End Get
        Set(ByVal Value As ExchangeAddress)
            SetField("HomeAddress", Value)
        End Set
    End Property
    Public Property WorkAddress() As ExchangeAddress
        Get
            Return GetField("WorkAddress")
        End Get
        Set(ByVal Value As ExchangeAddress)
            SetField("WorkAddress", Value)
        End Set
    End Property
    Public Property HomeFax() As String
        Get
            Return GetField("HomeFax")
        End Get
        Set(ByVal Value As String)
            SetField("HomeFax", Value)
        End Set
    End Property
    Public Property WorkFax() As String
        Get
            Return GetField("WorkFax")
        End Get
        Set(ByVal Value As String)
            SetField("WorkFax", Value)
        End Set
    End Property
    Public Property Mobile() As String
        Get
            Return GetField("Mobile")
        End Get
        Set(ByVal Value As String)
            SetField("Mobile", Value)
        End Set
    End Property
    Public Property Pager() As String
        Get
            Return GetField("Pager")
        End Get
        Set(ByVal Value As String)
            SetField("Pager", Value)
        End Set
    End Property
    Public Property HomePhone() As String
        Get
            Return GetField("HomePhone")
        End Get
        Set(ByVal Value As String)
            SetField("HomePhone", Value)
        End Set
    End Property
    Public Property OrganizationPhone() As String
        Get
            Return GetField("OrganizationPhone")
        End Get
        Set(ByVal Value As String)
            SetField("OrganizationPhone", Value)
        End Set
    End Property
    Public Property WorkPhone() As String
        Get
            Return GetField("WorkPhone")
        End Get
        Set(ByVal Value As String)
            SetField("WorkPhone", Value)
        End Set
    End Property

    Public Property TTYTDDTelephone() As String

        Get
            Return GetField("ttytdd")
        End Get
        Set(ByVal value As String)
            SetField("ttytdd", value)
        End Set
    End Property

    ''' <summary>
    ''' The email properties hold ExchangeEmail objects; SaveRequest splits each into separate
    ''' address and display-name elements.
    ''' </summary>
    Public Property EMail1() As ExchangeEmail
        Get
            Return GetField("EMail1")
        End Get
        Set(ByVal Value As ExchangeEmail)
            SetField("EMail1", Value)
        End Set
    End Property
    Public Property EMail2() As ExchangeEmail
        Get
            Return GetField("EMail2")
        End Get
        Set(ByVal Value As ExchangeEmail)
            SetField("EMail2", Value)
        End Set
    End Property
    Public Property EMail3() As ExchangeEmail
        Get
            Return GetField("EMail3")
        End Get
        Set(ByVal Value As ExchangeEmail)
            SetField("EMail3", Value)
        End Set
    End Property

    Public Property Organization() As String
        Get
            Return GetField("Organization")
        End Get
        Set(ByVal Value As String)
            SetField("Organization", Value)
        End Set
    End Property
    Public Property Department() As String
        Get
            Return GetField("Department")
        End Get
        Set(ByVal Value As String)
            SetField("Department", Value)
        End Set
    End Property
    Public Property Title() As String
        Get
            Return GetField("Title")
        End Get
        Set(ByVal Value As String)
            SetField("Title", Value)
        End Set
    End Property
    Public Property BusinessHomepage() As String
        Get
            Return GetField("BusinessHomepage")
        End Get
        Set(ByVal Value As String)
            SetField("BusinessHomepage", Value)
        End Set
    End Property

    ''' <summary>
    ''' The Hashtable indexer yields Nothing for an absent key rather than throwing, so every getter
    ''' reads unset values as Nothing.
    ''' </summary>
    Private Function GetField(ByVal fieldName As String) As Object
        Return fields(fieldName)
    End Function

    ''' <summary>
    ''' Adds the key on first use and overwrites it afterwards. Assigning Nothing keeps the key with
    ''' a Nothing value, which GetField and SaveRequest treat the same as never set.
    ''' </summary>
    Private Sub SetField(ByVal fieldName As String, ByVal value As Object)
        If fields.ContainsKey(fieldName) = False Then
            fields.Add(fieldName, value)
        Else
            fields(fieldName) = value
        End If
    End Sub


    ''' <summary>
    ''' Empty contact: every property reads as Nothing (ContactId as 0), so SaveRequest writes only
    ''' the content class, the message class and an empty fileas.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Builds a contact from a PROPFIND reply. Only children of the first prop under a propstat
    ''' whose status is exactly HTTP/1.1 200 OK are read, so properties reported in another
    ''' propstat, for example as not found, stay Nothing.
    ''' </summary>
    Public Sub New(ByVal storeResponse As ExchangeStoreResponse)
        Dim xmlProperty As XmlNode
        Dim xmlDoc As XmlDocument
        Dim xmlProperties As XmlNode
        Dim NamespaceManager As XmlNamespaceManager

        xmlDoc = storeResponse.Response

        ' HomeAddress is always created, even when the reply has no home-address elements, while
        ' WorkAddress stays Nothing unless at least one work-address element arrives; SaveRequest
        ' therefore always enters the home block but skips the work block for such contacts.
        HomeAddress = New ExchangeAddress

        'Lets ajust the Namespace Manager to search the right xmlNode
        NamespaceManager = New System.Xml.XmlNamespaceManager(xmlDoc.NameTable)
        ' Only the DAV: prefix is registered because the XPath names only DAV elements; contact
        ' properties are matched below by namespace URI, so the prefix the server uses for them
        ' does not matter.
        NamespaceManager.AddNamespace("a", "DAV:")

        xmlProperties = xmlDoc.SelectSingleNode( _
                "//a:response/a:propstat[a:status ='HTTP/1.1 200 OK']/a:prop", _
                NamespaceManager)
        ' With no successful propstat the loop is skipped and the contact keeps just the empty
        ' HomeAddress.
        If Not xmlProperties Is Nothing Then
            For Each xmlProperty In xmlProperties.ChildNodes
                ' The key is the element's namespace URI followed by its local name: an sn element
                ' in the urn:schemas:contacts: namespace gives urn:schemas:contacts:sn. Names not
                ' listed fall through and are ignored.
                Select Case xmlProperty.NamespaceURI & xmlProperty.LocalName
                    Case "urn:schemas:contacts:fileas"
                        ContactName = xmlProperty.InnerText
                    Case "urn:schemas:contacts:givenName"
                        FirstName = xmlProperty.InnerText
                    Case "urn:schemas:contacts:middlename"
                        MiddleName = xmlProperty.InnerText
                    Case "urn:schemas:contacts:sn"
                        SurName = xmlProperty.InnerText
                    Case "urn:schemas:contacts:homeCountry"
                        If HomeAddress Is Nothing Then HomeAddress = New ExchangeAddress
                        HomeAddress.country = xmlProperty.InnerText
                    Case "urn:schemas:contacts:homeState"
                        If HomeAddress Is Nothing Then HomeAddress = New ExchangeAddress
                        HomeAddress.state = xmlProperty.InnerText
                    Case "urn:schemas:contacts:homeCity"
                        If HomeAddress Is Nothing Then HomeAddress = New ExchangeAddress
                        HomeAddress.city = xmlProperty.InnerText
                    Case "urn:schemas:contacts:homePostalCode"
                        If HomeAddress Is Nothing Then HomeAddress = New ExchangeAddress
                        HomeAddress.postalCode = xmlProperty.InnerText
                    Case "urn:schemas:contacts:homeStreet"
                        If HomeAddress Is Nothing Then HomeAddress = New ExchangeAddress
                        HomeAddress.street = xmlProperty.InnerText
                    ' co, st, l, postalcode and street are the work-address counterparts; each
                    ' creates WorkAddress on first use so later elements add to the same object.
                    Case "urn:schemas:contacts:co"
                        If WorkAddress Is Nothing Then WorkAddress = New ExchangeAddress
                        WorkAddress.country = xmlProperty.InnerText
                    Case "urn:schemas:contacts:st"
                        If WorkAddress Is Nothing Then WorkAddress = New ExchangeAddress
                        WorkAddress.state = xmlProperty.InnerText
                    Case "urn:schemas:contacts:l"
                        If WorkAddress Is Nothing Then WorkAddress = New ExchangeAddress
                        WorkAddress.city = xmlProperty.InnerText
                    Case "urn:schemas:contacts:postalcode"
                        If WorkAddress Is Nothing Then WorkAddress = New ExchangeAddress
                        WorkAddress.postalCode = xmlProperty.InnerText
                    Case "urn:schemas:contacts:street"
                        If WorkAddress Is Nothing Then WorkAddress = New ExchangeAddress
                        WorkAddress.street = xmlProperty.InnerText
                    Case "urn:schemas:contacts:homePhone"
                        HomePhone = xmlProperty.InnerText
                    ' telephoneNumber is stored as WorkPhone and, further down,
                    ' facsimiletelephonenumber as WorkFax; SaveRequest writes them back under the
                    ' same names.
                    Case "urn:schemas:contacts:telephoneNumber"
                        WorkPhone = xmlProperty.InnerText
                    Case "urn:schemas:contacts:mobile"
                        Mobile = xmlProperty.InnerText
                    Case "urn:schemas:contacts:homefax"
                        HomeFax = xmlProperty.InnerText
                    Case "urn:schemas:contacts:facsimiletelephonenumber"
                        WorkFax = xmlProperty.InnerText
                    Case "urn:schemas:contacts:pager"
                        Pager = xmlProperty.InnerText
                    Case "urn:schemas:contacts:ttytddphone"
                        TTYTDDTelephone = xmlProperty.InnerText
                    Case "urn:schemas:contacts:businesshomepage"
                        BusinessHomepage = xmlProperty.InnerText
                    Case "urn:schemas:contacts:o"
                        Organization = xmlProperty.InnerText
                    Case "urn:schemas:contacts:department"
                        Department = xmlProperty.InnerText
                    Case "urn:schemas:contacts:title"
                        Title = xmlProperty.InnerText
                    Case "urn:schemas:contacts:organizationmainphone"
                        OrganizationPhone = xmlProperty.InnerText
                    ' The value is in the "display" <address> form; the quotes, or the display name
                    ' and brackets, may be left out.
                    Case "urn:schemas:contacts:email1"
                        EMail1 = New ExchangeEmail(xmlProperty.InnerText)
                    Case "urn:schemas:contacts:email2"
                        EMail2 = New ExchangeEmail(xmlProperty.InnerText)
                    Case "urn:schemas:contacts:email3"
                        EMail3 = New ExchangeEmail(xmlProperty.InnerText)
                End Select

            Next
        End If

    End Sub

    ''' <summary>
    ''' Kept outside fields, so it is neither read from the response nor written into SaveRequest.
    ''' </summary>
    Private personItemFileName As String
    Public Property FileName() As String Implements IWebDavItem.FileName
        Get
            FileName = personItemFileName
        End Get
        Set(ByVal Value As String)
            personItemFileName = Value
        End Set
    End Property

    ''' <summary>
    ''' Shared so the PROPFIND body can be sent before any ExchangePerson exists.
    ''' </summary>
    Public Shared Function ReadRequest() As String
        ReadRequest = readPersonRequest
    End Function

    ''' <summary>
    ''' Rebuilt on every read from the current property values. Each element is emitted only when
    ''' its value is not Nothing, so an empty string is still sent as an empty element while an
    ''' unset value is not mentioned.
    ''' </summary>
    Public ReadOnly Property SaveRequest() As String
        Get
            'This property will generate the XML code to save the contact...
            Dim ContactName As String = ""

            SaveRequest = "<?xml version=""1.0""?>"
            SaveRequest &= "<a:propertyupdate  xmlns:a=""DAV:"" xmlns:mapi=""http://schemas.microsoft.com/mapi/"" xmlns:e=""http://schemas.microsoft.com/exchange/"" xmlns:c=""urn:schemas:contacts:"">"
            SaveRequest &= "<a:set>"
            SaveRequest &= "<a:prop>"
            ' The content class and message class are written on every save, whatever else is set.
            SaveRequest &= "<a:contentclass>urn:content-classes:person</a:contentclass>"
            SaveRequest &= "<e:outlookmessageclass>IPM.Contact</e:outlookmessageclass>"
            If Not Me.FirstName Is Nothing Then
                SaveRequest &= "<c:givenName>" & ToXMLData(Me.FirstName) & "</c:givenName>"
                ContactName = Me.FirstName
            End If
            If Not Me.MiddleName Is Nothing Then
                SaveRequest &= "<c:middlename>" & ToXMLData(Me.MiddleName) & "</c:middlename>"
                ContactName &= " " & Me.MiddleName
            End If
            If Not Me.SurName Is Nothing Then
                SaveRequest &= "<c:sn>" & ToXMLData(Me.SurName) & "</c:sn>"
                ContactName &= " " & Me.SurName
            End If
            ' fileas is always sent. When ContactName is Nothing, the name built from the parts
            ' above is written.
            If Not Me.ContactName Is Nothing Then
                SaveRequest &= "<c:fileas>" & ToXMLData(Me.ContactName) & "</c:fileas>"
            Else
                ' The parts are joined unescaped and escaped once here, so an ampersand in a name
                ' is not encoded twice.
                SaveRequest &= "<c:fileas>" & ToXMLData(ContactName.Trim) & "</c:fileas>"
            End If
            ' Each home field is tested separately, so a partly filled address sends only its
            ' non-Nothing parts.
            If Not Me.HomeAddress Is Nothing Then
                If Not Me.HomeAddress.country Is Nothing Then SaveRequest &= "<c:homeCountry>" & ToXMLData(Me.HomeAddress.country) & "</c:homeCountry>"
                If Not Me.HomeAddress.state Is Nothing Then SaveRequest &= "<c:homeState>" & ToXMLData(Me.HomeAddress.state) & "</c:homeState>"
                If Not Me.HomeAddress.city Is Nothing Then SaveRequest &= "<c:homeCity>" & ToXMLData(Me.HomeAddress.city) & "</c:homeCity>"
                If Not Me.HomeAddress.postalCode Is Nothing Then SaveRequest &= "<c:homePostalCode>" & ToXMLData(Me.HomeAddress.postalCode) & "</c:homePostalCode>"
                If Not Me.HomeAddress.street Is Nothing Then SaveRequest &= "<c:homeStreet>" & ToXMLData(Me.HomeAddress.street) & "</c:homeStreet>"
            End If
            If Not Me.Pager Is Nothing Then SaveRequest &= "<c:pager>" & ToXMLData(Me.Pager) & "</c:pager>"
            If Not Me.HomePhone Is Nothing Then SaveRequest &= "<c:homePhone>" & ToXMLData(Me.HomePhone) & "</c:homePhone>"
            If Not Me.TTYTDDTelephone Is Nothing Then SaveRequest &= "<c:ttytddphone>" & ToXMLData(Me.TTYTDDTelephone) & "</c:ttytddphone>"
            If Not Me.Mobile Is Nothing Then SaveRequest &= "<c:mobile>" & ToXMLData(Me.Mobile) & "</c:mobile>"
            If Not Me.HomeFax Is Nothing Then SaveRequest &= "<c:homefax>" & ToXMLData(Me.HomeFax) & "</c:homefax>"
            ' The list-type element appears once when any of the three addresses is set; VB's Or
            ' is not short-circuit, so all three getters are evaluated.
            If Not Me.EMail1 Is Nothing Or Not Me.EMail2 Is Nothing Or Not Me.EMail3 Is Nothing Then
                SaveRequest &= "<mapi:emaillisttype>1</mapi:emaillisttype>"
            End If
            ' Each address is sent with type SMTP, its Address and its DisplayName as separate
            ' elements; Address and DisplayName must not be Nothing, since ToXMLData calls Replace
            ' on its argument.
            If Not Me.EMail1 Is Nothing Then
                SaveRequest &= "<mapi:email1addrtype>SMTP</mapi:email1addrtype>"
                SaveRequest &= "<mapi:email1emailaddress>"
                SaveRequest &= ToXMLData(Me.EMail1.Address)
                SaveRequest &= "</mapi:email1emailaddress>"
                SaveRequest &= "<mapi:email1originaldisplayname>"
                SaveRequest &= ToXMLData(Me.EMail1.DisplayName)
                SaveRequest &= "</mapi:email1originaldisplayname>"
            End If
            If Not Me.EMail2 Is Nothing Then
                SaveRequest &= "<mapi:email2addrtype>SMTP</mapi:email2addrtype>"
                SaveRequest &= "<mapi:email2emailaddress>"
                SaveRequest &= ToXMLData(Me.EMail2.Address)
                SaveRequest &= "</mapi:email2emailaddress>"
                SaveRequest &= "<mapi:email2originaldisplayname>"
                SaveRequest &= ToXMLData(Me.EMail2.DisplayName)
                SaveRequest &= "</mapi:email2originaldisplayname>"
            End If
            If Not Me.EMail3 Is Nothing Then
                SaveRequest &= "<mapi:email3addrtype>SMTP</mapi:email3addrtype>"
                SaveRequest &= "<mapi:email3emailaddress>"
                SaveRequest &= ToXMLData(Me.EMail3.Address)
                SaveRequest &= "</mapi:email3emailaddress>"
                SaveRequest &= "<mapi:email3originaldisplayname>"
                SaveRequest &= ToXMLData(Me.EMail3.DisplayName)
                SaveRequest &= "</mapi:email3originaldisplayname>"
            End If
            ' Work-address fields go out under the short names co, st, l, postalcode and street,
            ' mirroring the constructor's mapping.
            If Not Me.WorkAddress Is Nothing Then
                If Not Me.WorkAddress.country Is Nothing Then SaveRequest &= "<c:co>" & ToXMLData(Me.WorkAddress.country) & "</c:co>"
                If Not Me.WorkAddress.state Is Nothing Then SaveRequest &= "<c:st>" & ToXMLData(Me.WorkAddress.state) & "</c:st>"
                If Not Me.WorkAddress.city Is Nothing Then SaveRequest &= "<c:l>" & ToXMLData(Me.WorkAddress.city) & "</c:l>"
                If Not Me.WorkAddress.postalCode Is Nothing Then SaveRequest &= "<c:postalcode>" & ToXMLData(Me.WorkAddress.postalCode) & "</c:postalcode>"
                If Not Me.WorkAddress.street Is Nothing Then SaveRequest &= "<c:street>" & ToXMLData(Me.WorkAddress.street) & "</c:street>"
            End If
            If Not Me.Organization Is Nothing Then SaveRequest &= "<c:o>" & ToXMLData(Me.Organization) & "</c:o>"
            If Not Me.OrganizationPhone Is Nothing Then SaveRequest &= "<c:organizationmainphone>" & ToXMLData(Me.OrganizationPhone) & "</c:organizationmainphone>"
            If Not Me.WorkPhone Is Nothing Then SaveRequest &= "<c:telephoneNumber>" & ToXMLData(Me.WorkPhone) & "</c:telephoneNumber>"
            If Not Me.Department Is Nothing Then SaveRequest &= "<c:department>" & ToXMLData(Me.Department) & "</c:department>"
            If Not Me.Title Is Nothing Then SaveRequest &= "<c:title>" & ToXMLData(Me.Title) & "</c:title>"
            If Not Me.WorkFax Is Nothing Then SaveRequest &= "<c:facsimiletelephonenumber>" & ToXMLData(Me.WorkFax) & "</c:facsimiletelephonenumber>"
            If Not Me.BusinessHomepage Is Nothing Then SaveRequest &= "<c:businesshomepage>" & ToXMLData(Me.BusinessHomepage) & "</c:businesshomepage>"

            ' Closes prop, set and propertyupdate in reverse order of opening.
            SaveRequest += "</a:prop>"
            SaveRequest += "</a:set>"
            SaveRequest += "</a:propertyupdate>"
        End Get
    End Property

    ''' <summary>
    ''' Escapes the five XML special characters for element text. Ampersand is replaced first so the
    ''' entities added afterwards are not re-escaped: A&amp;B &lt;x&gt; becomes A&amp;amp;B
    ''' &amp;lt;x&amp;gt;, whereas replacing &lt; first would turn &amp;lt; into &amp;amp;lt;. A
    ''' Nothing argument is not handled, since Replace is called on it directly.
    ''' </summary>
    Public Shared Function ToXMLData(ByVal strIN As String) As String
        Dim strOUT As String

        strOUT = strIN
        strOUT = strOUT.Replace("&", "&amp;")
        strOUT = strOUT.Replace("<", "&lt;")
        strOUT = strOUT.Replace(">", "&gt;")
        strOUT = strOUT.Replace("'", "&apos;")
        strOUT = strOUT.Replace("""", "&quot;")
        Return strOUT

    End Function

End Class
End Namespace
