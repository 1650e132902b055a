' Stand-in for Telerik UI for ASP.NET AJAX, which no registry here serves: the tab strip and the
' multipage it switches. A hidden field posts the selected tab, so it stays selected across postbacks.

Public Class RadTab
    Public Property Text As String
End Class

Public Class RadTabStrip
    Inherits WebControl
    Implements IPostBackDataHandler

    Public Property MultiPageID As String
    Public Property SelectedIndex As Integer
    <PersistenceMode(PersistenceMode.InnerProperty)>
    Public ReadOnly Property Tabs As New List(Of RadTab)

    Public Sub New()
        MyBase.New(HtmlTextWriterTag.Div)
    End Sub

    Private ReadOnly Property MultiPage As RadMultiPage
        Get
            Return CType(NamingContainer.FindControl(MultiPageID), RadMultiPage)
        End Get
    End Property

    Protected Overrides Sub OnPreRender(e As EventArgs)
        MyBase.OnPreRender(e)
        MultiPage.SelectedIndex = SelectedIndex
        Page.ClientScript.RegisterClientScriptBlock(GetType(RadTabStrip), "select",
            "function radTabSelect(strip, index) {" &
            " document.getElementById(strip + '_state').value = index;" &
            " var tabs = document.getElementById(strip).getElementsByTagName('a');" &
            " for (var i = 0; i < tabs.length; i++) tabs[i].className = i == index ? 'rtsLink rtsSelected' : 'rtsLink';" &
            " var views = document.getElementById(strip).getAttribute('data-views').split(',');" &
            " for (var i = 0; i < views.length; i++) document.getElementById(views[i]).style.display = i == index ? '' : 'none';" &
            " return false; }", True)
    End Sub

    ' The page views go by their IDs, as markup that closes its tags out of order can move them in the
    ' browser's tree.
    Protected Overrides Sub AddAttributesToRender(writer As HtmlTextWriter)
        MyBase.AddAttributesToRender(writer)
        writer.AddAttribute("data-views", String.Join(",", MultiPage.Controls.OfType(Of RadPageView)().Select(Function(view) view.ClientID)))
    End Sub

    Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
        writer.Write("<input type=""hidden"" id=""{0}_state"" name=""{1}"" value=""{2}"" />", ClientID, UniqueID, SelectedIndex)
        For i As Integer = 0 To Tabs.Count - 1
            writer.Write("<a href=""#"" class=""{0}"" onclick=""return radTabSelect('{1}', {2})"">{3}</a>",
                         If(i = SelectedIndex, "rtsLink rtsSelected", "rtsLink"), ClientID, i,
                         HttpUtility.HtmlEncode(Tabs(i).Text))
        Next
    End Sub

    Public Function LoadPostData(postDataKey As String, postCollection As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
        SelectedIndex = CInt(postCollection(postDataKey))
        Return False
    End Function

    Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
    End Sub
End Class

' Shows the page view at SelectedIndex and hides the others.
Public Class RadMultiPage
    Inherits Panel

    Public Property SelectedIndex As Integer

    Protected Overrides Sub RenderChildren(writer As HtmlTextWriter)
        Dim index As Integer = 0
        For Each view As RadPageView In Controls.OfType(Of RadPageView)()
            If index = SelectedIndex Then view.Style.Remove("display") Else view.Style("display") = "none"
            index += 1
        Next
        MyBase.RenderChildren(writer)
    End Sub
End Class

Public Class RadPageView
    Inherits Panel
End Class
