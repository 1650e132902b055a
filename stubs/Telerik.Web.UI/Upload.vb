' Stand-in for Telerik UI for ASP.NET AJAX, which no registry here serves: the upload (a file input)
' and the image gallery.

Public Class UploadLocalization
    Public Property [Select] As String
End Class

' One file at most. A file of an extension that AllowedFileExtensions lacks is refused on the client
' (OnClientFileUploadFailed) and on the server; the next postback saves an allowed one into
' TargetFolder under its own name before the page's event handlers run.
Public Class RadAsyncUpload
    Inherits WebControl

    Public Property AllowedFileExtensions As String
    Public Property TargetFolder As String
    Public Property OnClientFileSelected As String
    Public Property OnClientFileUploaded As String
    Public Property OnClientFileUploadFailed As String
    Public Property OnClientFileUploadRemoved As String
    <PersistenceMode(PersistenceMode.InnerProperty)>
    Public ReadOnly Property Localization As New UploadLocalization

    Protected Overrides Sub OnInit(e As EventArgs)
        MyBase.OnInit(e)
        Dim file As HttpPostedFile = Page.Request.Files(UniqueID)
        If file Is Nothing OrElse file.ContentLength = 0 Then Return
        Dim name As String = IO.Path.GetFileName(file.FileName)
        If AllowedFileExtensions.ToLowerInvariant().Split(","c).Contains(IO.Path.GetExtension(name).ToLowerInvariant()) Then
            file.SaveAs(IO.Path.Combine(Page.MapPath(TargetFolder), name))
        End If
    End Sub

    Protected Overrides Sub OnPreRender(e As EventArgs)
        MyBase.OnPreRender(e)
        ' Here the file travels in the page's own form post, which is why the form needs multipart
        ' encoding. The real RadAsyncUpload sends the file through its own handler as soon as it
        ' is picked.
        Page.Form.Enctype = "multipart/form-data"
        ' This script fires OnClientFileUploaded right after OnClientFileSelected, with no
        ' transfer in between. It hands each handler a bare object that has only
        ' get_allowedFileExtensions and get_uploadedFiles. The real control fires Uploaded when
        ' its background upload ends and passes its own client object.
        Page.ClientScript.RegisterClientScriptBlock(GetType(RadAsyncUpload), "upload",
            "function radUploadCall(name, sender) { if (name) window[name](sender, {}); }" &
            "function radUploadChange(input, allowed, failed, selected, uploaded, removed) {" &
            " var name = input.files[0].name, ext = name.substring(name.lastIndexOf('.')).toLowerCase();" &
            " var sender = { get_allowedFileExtensions: function () { return allowed.split(','); }," &
            "  get_uploadedFiles: function () { return [{ name: name }]; } };" &
            " var chosen = input.parentNode.nextSibling;" &
            " if (allowed.toLowerCase().split(',').indexOf(ext) < 0) { input.value = ''; radUploadCall(failed, sender); return; }" &
            " chosen.firstChild.textContent = name + ' '; chosen.style.display = '';" &
            " chosen.lastChild.onclick = function () { input.value = ''; chosen.style.display = 'none'; radUploadCall(removed, sender); return false; };" &
            " radUploadCall(selected, sender); radUploadCall(uploaded, sender); }", True)
    End Sub

    Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
        writer.Write("<label>{0} <input type=""file"" name=""{1}"" accept=""{2}"" onchange=""radUploadChange(this, '{2}', '{3}', '{4}', '{5}', '{6}')"" /></label>" &
                     "<span style=""display: none;""><span></span><a href=""#"">Remove</a></span>",
                     HttpUtility.HtmlEncode(Localization.Select), UniqueID, AllowedFileExtensions,
                     OnClientFileUploadFailed, OnClientFileSelected, OnClientFileUploaded, OnClientFileUploadRemoved)
    End Sub
End Class

Public Class ImageGalleryItem
    Public Property ImageUrl As String
End Class

Public Class ImageAreaSettings
    Public Property Height As Unit
    Public Property ShowNextPrevImageButtons As Boolean
End Class

Public Class ImageGalleryClientEvents
    Public Property OnNavigating As String
End Class

<ParseChildren(True)>
Public Class ImageGalleryClientSettings
    <PersistenceMode(PersistenceMode.InnerProperty)>
    Public ReadOnly Property ClientEvents As New ImageGalleryClientEvents
End Class

' Items are the image files of ImagesFolderPath, by name. Clicking a thumbnail makes it the current
' image and calls the OnNavigating function with the gallery ($find(ClientID)) as sender.
Public Class RadImageGallery
    Inherits WebControl

    Private _items As List(Of ImageGalleryItem)
    Public Property ImagesFolderPath As String
    <PersistenceMode(PersistenceMode.InnerProperty)>
    Public ReadOnly Property ImageAreaSettings As New ImageAreaSettings
    <PersistenceMode(PersistenceMode.InnerProperty)>
    Public ReadOnly Property ClientSettings As New ImageGalleryClientSettings

    Public Sub New()
        MyBase.New(HtmlTextWriterTag.Div)
    End Sub

    Public ReadOnly Property Items As List(Of ImageGalleryItem)
        Get
            If _items Is Nothing Then
                _items = (From file In IO.Directory.GetFiles(Page.MapPath(ImagesFolderPath)) Order By file
                          Select New ImageGalleryItem With {.ImageUrl = ImagesFolderPath & "/" & IO.Path.GetFileName(file)}).ToList()
            End If
            Return _items
        End Get
    End Property

    Protected Overrides Sub OnPreRender(e As EventArgs)
        MyBase.OnPreRender(e)
        ClientObject.Register(Me, "c._index=0;c.get_currentImageIndex=function(){return this._index};" &
            "c.navigate=function(i){this._index=i;document.getElementById('" & ClientID & "_current').src=this.get_element(i).src;" &
            "for(var k=0,t;t=this.get_element(k);k++)t.className=k==i?'rigSelected':'';" &
            "var f=window['" & ClientSettings.ClientEvents.OnNavigating & "'];if(f)f(this,{})};" &
            "c.get_element=function(i){return document.getElementById('" & ClientID & "_'+i)};")
    End Sub

    Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
        If Items.Count = 0 Then Return
        writer.Write("<div style=""height: {0};""><img id=""{1}_current"" src=""{2}"" alt="""" style=""max-height: 100%; max-width: 100%;"" /></div><div>",
                     ImageAreaSettings.Height, ClientID, Items(0).ImageUrl)
        For i As Integer = 0 To Items.Count - 1
            writer.Write("<img id=""{0}_{1}"" src=""{2}"" alt="""" style=""height: 80px; margin: 4px; cursor: pointer;"" onclick=""$find('{0}').navigate({1})"" />",
                         ClientID, i, Items(i).ImageUrl)
        Next
        writer.Write("</div>")
    End Sub
End Class
