' Stand-in for Telerik UI for ASP.NET AJAX, which no registry here serves: the script manager, the
' code and script blocks, the AJAX panel and the AJAX manager, as plain Web Forms controls whose
' postbacks are full ones.

Public Class RadScriptManager
    Inherits ScriptManager
End Class

' Holds server code blocks, so that the head around it can still take controls.
Public Class RadCodeBlock
    Inherits Control
End Class

Public Class RadScriptBlock
    Inherits Control
End Class

Public Class RadAjaxPanel
    Inherits Panel
End Class

Public Class AjaxUpdatedControl
    Public Property ControlID As String
End Class

<ParseChildren(True)>
Public Class AjaxSetting
    Public Property AjaxControlID As String
    <PersistenceMode(PersistenceMode.InnerProperty)>
    Public ReadOnly Property UpdatedControls As New List(Of AjaxUpdatedControl)
End Class

Public Class AjaxRequestEventArgs
    Inherits EventArgs
    Public ReadOnly Property Argument As String

    Public Sub New(argument As String)
        Me.Argument = argument
    End Sub
End Class

' $find(ClientID).ajaxRequest(argument) posts back and raises AjaxRequest with the argument.
<ParseChildren(True)>
Public Class RadAjaxManager
    Inherits Control
    Implements IPostBackEventHandler

    Public Property AsyncPostBackTimeout As Integer
    <PersistenceMode(PersistenceMode.InnerProperty)>
    Public ReadOnly Property AjaxSettings As New List(Of AjaxSetting)
    Public Event AjaxRequest As EventHandler(Of AjaxRequestEventArgs)

    Protected Overrides Sub OnPreRender(e As EventArgs)
        MyBase.OnPreRender(e)
        Page.ClientScript.GetPostBackEventReference(Me, "")
        ClientObject.Register(Me, "c.ajaxRequest=function(a){__doPostBack('" & UniqueID & "',a)};")
    End Sub

    Public Sub RaisePostBackEvent(eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
        RaiseEvent AjaxRequest(Me, New AjaxRequestEventArgs(eventArgument))
    End Sub
End Class

Friend Module ClientObject
    ' Makes $find(control.ClientID) answer a client object; members is script that adds to it (c).
    Sub Register(control As Control, members As String)
        control.Page.ClientScript.RegisterStartupScript(control.GetType(), control.ClientID,
            "(function(){var c=new Sys.Component();c.set_id('" & control.ClientID & "');" & members &
            "Sys.Application.addComponent(c);})();", True)
    End Sub
End Module
