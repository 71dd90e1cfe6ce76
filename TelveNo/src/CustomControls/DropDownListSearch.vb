' Makes a text box that, in the browser, selects the first option of a linked drop-down list whose
' text starts with what was typed, and clears itself when focus leaves. On PreRender it merges a
' key-up handler and a blur handler into any handlers already in its attributes, then registers
' the shared script block those handlers call. The list is found by client ID, which can be given
' as a string or taken from a DropDownList. Custom script runs before the search on key-up and
' after the clearing on blur.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace CustomControls

<DefaultProperty("Text"), ToolboxData("<{0}:DropDownListSearch runat=server></{0}:DropDownListSearch>")> _
Public Class DropDownListSearch
    Inherits TextBox

    ''' <summary>
    ''' Client ID embedded verbatim, inside single quotes, in the key-up call that the script uses
    ''' with getElementById.
    ''' </summary>
    Dim _DropDownListID As String = ""
    Public Property DropDownListID() As String
        Get
            Return _DropDownListID
        End Get
        Set(ByVal value As String)
            _DropDownListID = value
        End Set
    End Property
    ''' <summary>
    ''' Reads ClientID at the moment of assignment, so the stored ID reflects the list's naming
    ''' container at that time.
    ''' </summary>
    Public WriteOnly Property DropDownListToSearch() As DropDownList
        Set(ByVal value As DropDownList)
            _DropDownListID = value.ClientID
        End Set
    End Property

    ''' <summary>
    ''' Script appended after the statement that empties the box on blur.
    ''' </summary>
    Dim mAddCustomOnBlurAction As String = ""
    Public Property AddAfterCustomOnBlurAction() As String
        Get
            Return mAddCustomOnBlurAction
        End Get
        Set(ByVal value As String)
            mAddCustomOnBlurAction = value
        End Set
    End Property

    ''' <summary>
    ''' Script inlined directly before the search call, so it must end with a statement terminator
    ''' or the two statements run together.
    ''' </summary>
    Dim mAddCustomOnKeyAction As String = ""
    Public Property AddBeforeCustomOnKeyUpAction() As String
        Get
            Return mAddCustomOnKeyAction
        End Get
        Set(ByVal value As String)
            mAddCustomOnKeyAction = value
        End Set
    End Property

    ''' <summary>
    ''' The case-insensitive comparer lets ContainsKey("onKeyUp") find a handler stored under any
    ''' casing, such as "onkeyup".
    ''' </summary>
    Private Function ConvertKeysCollectionToHashtable(ByRef InputAttributes As System.Web.UI.AttributeCollection) As Hashtable
        Dim Output As New Hashtable(StringComparer.OrdinalIgnoreCase)
        Dim tmpStr As String = ""
        For Each tmpStr In InputAttributes.Keys
            Output.Add(tmpStr, InputAttributes.Item(tmpStr))
        Next
        ConvertKeysCollectionToHashtable = Output
    End Function

    ''' <summary>
    ''' Runs on every request, including postbacks where handlers merged earlier come back through
    ''' view state.
    ''' </summary>
    Private Sub DropDownListSearch_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreRender

        Dim CurrentAttributes As Hashtable
        Dim EventAction As String = "", CurrentAction As String = "", CommandNewEvent As String = ""

        CurrentAttributes = ConvertKeysCollectionToHashtable(Me.Attributes)
        ' With ID "ddlCity" and no custom key action this yields
        ' "__DropDownListSearch_findOption(this.value, 'ddlCity');".
        CommandNewEvent = mAddCustomOnKeyAction & "__DropDownListSearch_findOption(this.value, '" & _DropDownListID & "');"

        ' OnBlur...
        EventAction = "this.value='';" & mAddCustomOnBlurAction
        ' OnKeyUp...
        If CurrentAttributes.ContainsKey("onKeyUp") Then
            CurrentAction = Trim(Me.Attributes.Item("onKeyUp"))
            ' A trimmed handler of three characters or fewer is replaced outright rather than
            ' extended.
            If CurrentAction.Length > 3 Then
                If CurrentAction.EndsWith(CommandNewEvent) Then
                    ' Merged on an earlier request and brought back by view state: kept as it is.
                ElseIf CurrentAction.Substring(CurrentAction.Length - 1, 1) = ";" Then
                    ' A handler already ending in ";" only needs a space before the search call.
                    Me.Attributes("onKeyUp") = Me.Attributes("onKeyUp") & " " & CommandNewEvent
                Else
                    ' Otherwise "; " is added, so "doA()" becomes "doA();
                    ' __DropDownListSearch_findOption(...)".
                    Me.Attributes("onKeyUp") = Me.Attributes("onKeyUp") & "; " & CommandNewEvent
                End If
            Else
                Me.Attributes("onKeyUp") = "JavaScript: " & CommandNewEvent
            End If
        Else
            ' With no handler yet, the search call becomes the whole key-up attribute.
            Me.Attributes("onKeyUp") = "JavaScript: " & CommandNewEvent
        End If

        ' OnBlur...
        If CurrentAttributes.ContainsKey("onBlur") Then
            CurrentAction = Trim(Me.Attributes.Item("onBlur"))
            If CurrentAction.Length > 3 Then
                ' An empty branch leaves a handler that already ends with the clearing action
                ' unchanged, so postbacks don't stack copies of it.
                If CurrentAction.EndsWith(EventAction) Then
                ElseIf CurrentAction.Substring(CurrentAction.Length - 1, 1) = ";" Then
                    Me.Attributes("onBlur") = Me.Attributes("onBlur") & " " & EventAction
                Else
                    Me.Attributes("onBlur") = Me.Attributes("onBlur") & "; " & EventAction
                End If
            Else
                Me.Attributes("onBlur") = "JavaScript: " & EventAction
            End If
        Else
            Me.Attributes("onBlur") = "JavaScript: " & EventAction
        End If

        ' Runs after both attributes are set; instances of this control share one block because
        ' registration is keyed by this type and the script name.
        RegisterJavaScriptFunctions()

    End Sub

    ''' <summary>
    ''' The generated find function trims the input, then walks the options in order and selects the
    ''' first whose text starts with it, ignoring case. Empty input matches the first option.
    ''' </summary>
    Private Sub RegisterJavaScriptFunctions()
        ' Check if script is already registered.
        If Not Page.ClientScript.IsClientScriptBlockRegistered("__DropDownListSearch_findOption") Then
            ' Not registerd, do that now.
            Dim JavaScriptBuilder As New System.Text.StringBuilder
            ' Create the javascript method that will be inserted in the page.
            JavaScriptBuilder.Append("<script language='JavaScript'>" & Environment.NewLine)
            JavaScriptBuilder.Append("function __DropDownListSearch_findOption(sInput, sComboBoxID) " & Environment.NewLine)
            JavaScriptBuilder.Append("{" & Environment.NewLine)
            JavaScriptBuilder.Append("  // This takes in an input and ID from a textbox " & Environment.NewLine)
            JavaScriptBuilder.Append("  // and selects the appropriate value in the based on the " & Environment.NewLine)
            JavaScriptBuilder.Append("  // contents of the textbox." & Environment.NewLine)
            JavaScriptBuilder.Append("  // An example would be as: <input type='text' onKeyUp='JavaScript: findOption(this.value, 'cmbTest');>" & Environment.NewLine)
            JavaScriptBuilder.Append("  // By Sam Sample (www.sample-one.example)" & Environment.NewLine)
            JavaScriptBuilder.Append("" & Environment.NewLine)
            JavaScriptBuilder.Append("  // Trim the input..." & Environment.NewLine)
            JavaScriptBuilder.Append("  sInput = __DropDownListSearch_trim(sInput);" & Environment.NewLine)
            JavaScriptBuilder.Append("" & Environment.NewLine)
            JavaScriptBuilder.Append("  // Get the combo" & Environment.NewLine)
            JavaScriptBuilder.Append("  var oComboBox = document.getElementById(sComboBoxID);" & Environment.NewLine)
            JavaScriptBuilder.Append("" & Environment.NewLine)
            JavaScriptBuilder.Append("  var i=0;" & Environment.NewLine)
            JavaScriptBuilder.Append("  for(i=0; i<oComboBox.length; i++) " & Environment.NewLine)
            JavaScriptBuilder.Append("  {" & Environment.NewLine)
            ' Prefix test, for example input "ber" against option "Berlin" compares "ber" with
            ' "ber".
            JavaScriptBuilder.Append("    if(sInput.toLowerCase() == oComboBox[i].text.toLowerCase().substr(0,sInput.length)) " & Environment.NewLine)
            JavaScriptBuilder.Append("    {" & Environment.NewLine)
            JavaScriptBuilder.Append("      oComboBox.selectedIndex = i;" & Environment.NewLine)
            JavaScriptBuilder.Append("      break;" & Environment.NewLine)
            JavaScriptBuilder.Append("    }" & Environment.NewLine)
            JavaScriptBuilder.Append("  }" & Environment.NewLine)
            ' The loop only finishes with i equal to the option count when nothing matched, and
            ' then the first option is selected.
            JavaScriptBuilder.Append("  if (i >= oComboBox.length) oComboBox.selectedIndex=0;" & Environment.NewLine)
            JavaScriptBuilder.Append("}" & Environment.NewLine)
            JavaScriptBuilder.Append("" & Environment.NewLine)
            JavaScriptBuilder.Append("function __DropDownListSearch_trim(value) " & Environment.NewLine)
            JavaScriptBuilder.Append("{" & Environment.NewLine)
            JavaScriptBuilder.Append("  // Trims the leading and trailing spaces off a string" & Environment.NewLine)
            JavaScriptBuilder.Append("  // By Alex Example (www.sample-two.example)" & Environment.NewLine)
            JavaScriptBuilder.Append("  var temp = value;" & Environment.NewLine)
            ' Captures leading whitespace, the lazily matched body and trailing whitespace; the
            ' replace keeps only the body.
            JavaScriptBuilder.Append("  var obj = /^(\s*)([\W\w]*?)(\s*$)/;" & Environment.NewLine)
            JavaScriptBuilder.Append("" & Environment.NewLine)
            JavaScriptBuilder.Append("  if (obj.test(temp)) " & Environment.NewLine)
            JavaScriptBuilder.Append("  { " & Environment.NewLine)
            JavaScriptBuilder.Append("    temp = temp.replace(obj, '$2'); " & Environment.NewLine)
            JavaScriptBuilder.Append("  }" & Environment.NewLine)
            JavaScriptBuilder.Append("" & Environment.NewLine)
            ' Matches pairs of spaces; the loop repeats until none remain, so "a    b" becomes "a
            ' b" and then "a b".
            JavaScriptBuilder.Append("  var obj = /  /g;" & Environment.NewLine)
            JavaScriptBuilder.Append("" & Environment.NewLine)
            JavaScriptBuilder.Append("  while (temp.match(obj)) " & Environment.NewLine)
            JavaScriptBuilder.Append("  { " & Environment.NewLine)
            JavaScriptBuilder.Append("    temp = temp.replace(obj, ' '); " & Environment.NewLine)
            JavaScriptBuilder.Append("  }" & Environment.NewLine)
            JavaScriptBuilder.Append("" & Environment.NewLine)
            JavaScriptBuilder.Append("  return temp;" & Environment.NewLine)
            JavaScriptBuilder.Append("}" & Environment.NewLine)
            JavaScriptBuilder.Append("</script>" & Environment.NewLine)
            ' Insert script in page.
            Page.ClientScript.RegisterClientScriptBlock(Me.GetType(), "__DropDownListSearch_findOption", JavaScriptBuilder.ToString)
        End If
    End Sub


End Class

End Namespace
