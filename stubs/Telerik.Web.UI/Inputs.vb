' Stand-in for Telerik UI for ASP.NET AJAX, which no registry here serves: the combo box (a select),
' the editor (a text area) and the button.

Public Class RadComboBoxItem
    Public Property Text As String
    Public Property Value As String
End Class

Public Class RadComboBoxSelectedIndexChangedEventArgs
    Inherits EventArgs
End Class

Public Class RadComboBox
    Inherits WebControl
    Implements IPostBackDataHandler

    Public Property AutoPostBack As Boolean
    <PersistenceMode(PersistenceMode.InnerProperty)>
    Public ReadOnly Property Items As New List(Of RadComboBoxItem)
    Public Event SelectedIndexChanged(sender As Object, e As RadComboBoxSelectedIndexChangedEventArgs)

    Public Sub New()
        MyBase.New(HtmlTextWriterTag.Select)
    End Sub

    ' Kept in view state, so a disabled box, which posts nothing, keeps its value. With none set it
    ' is the first item's, as the select shows.
    Public Property SelectedValue As String
        Get
            Return If(CStr(ViewState("SelectedValue")), If(Items.Count > 0, Items(0).Value, ""))
        End Get
        Set(value As String)
            ViewState("SelectedValue") = value
        End Set
    End Property

    Protected Overrides Sub AddAttributesToRender(writer As HtmlTextWriter)
        MyBase.AddAttributesToRender(writer)
        writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID)
        If AutoPostBack Then writer.AddAttribute(HtmlTextWriterAttribute.Onchange, Page.ClientScript.GetPostBackEventReference(Me, ""))
    End Sub

    Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
        For Each item As RadComboBoxItem In Items
            writer.Write("<option value=""{0}""{1}>{2}</option>", HttpUtility.HtmlAttributeEncode(item.Value),
                         If(item.Value = SelectedValue, " selected=""selected""", ""), HttpUtility.HtmlEncode(item.Text))
        Next
    End Sub

    Public Function LoadPostData(postDataKey As String, postCollection As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
        If postCollection(postDataKey) = SelectedValue Then Return False
        SelectedValue = postCollection(postDataKey)
        Return True
    End Function

    Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        RaiseEvent SelectedIndexChanged(Me, New RadComboBoxSelectedIndexChangedEventArgs())
    End Sub
End Class

Public Class EditorToolGroup
End Class

Public Class EditorCssFile
    Public Property Value As String
End Class

' The text area posts nothing itself: a hidden field carries its content URI-encoded, as the real
' editor encodes what it posts, so that HTML passes request validation.
Public Class RadEditor
    Inherits WebControl
    Implements IPostBackDataHandler

    Public Property Content As String = ""
    <PersistenceMode(PersistenceMode.InnerProperty)>
    Public ReadOnly Property Tools As New List(Of EditorToolGroup)
    <PersistenceMode(PersistenceMode.InnerProperty)>
    Public ReadOnly Property CssFiles As New List(Of EditorCssFile)

    Public Sub New()
        MyBase.New(HtmlTextWriterTag.Textarea)
    End Sub

    Protected Overrides Sub AddAttributesToRender(writer As HtmlTextWriter)
        MyBase.AddAttributesToRender(writer)
        writer.AddAttribute("oninput", "document.getElementById('" & ClientID & "_content').value = encodeURIComponent(this.value)")
    End Sub

    Protected Overrides Sub Render(writer As HtmlTextWriter)
        MyBase.Render(writer)
        writer.Write("<input type=""hidden"" id=""{0}_content"" name=""{1}"" value=""{2}"" />", ClientID, UniqueID, Uri.EscapeDataString(Content))
    End Sub

    Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
        writer.WriteEncodedText(Content)
    End Sub

    Public Function LoadPostData(postDataKey As String, postCollection As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
        Content = Uri.UnescapeDataString(postCollection(postDataKey))
        Return False
    End Function

    Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
    End Sub
End Class

' A plain button that calls the OnClientClicked function with itself as sender.
Public Class RadButton
    Inherits WebControl

    Public Property Text As String
    Public Property OnClientClicked As String

    Public Sub New()
        MyBase.New(HtmlTextWriterTag.Input)
    End Sub

    Protected Overrides Sub AddAttributesToRender(writer As HtmlTextWriter)
        MyBase.AddAttributesToRender(writer)
        writer.AddAttribute(HtmlTextWriterAttribute.Type, "button")
        writer.AddAttribute(HtmlTextWriterAttribute.Value, Text)
        writer.AddAttribute(HtmlTextWriterAttribute.Onclick, OnClientClicked & "(this, {})")
    End Sub
End Class
