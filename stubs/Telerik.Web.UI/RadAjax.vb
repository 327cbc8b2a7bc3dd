' Stand-in for the AJAX controls of Telerik UI for ASP.NET AJAX (RadAjaxManager, RadAjaxPanel,
' RadCodeBlock, RadScriptManager, SkinRegistrar), written from the page's calls. Partial updates
' are not rebuilt: a postback addressed to the manager is a full postback that raises AjaxRequest
' with its argument, and the panel renders its children in a div.
Namespace Telerik.Web.UI

    Public Class AjaxRequestEventArgs
        Inherits EventArgs

        Public Sub New(ByVal argument As String)
            Me.Argument = argument
        End Sub

        Public ReadOnly Property Argument As String

    End Class

    Public Class AjaxUpdatedControl
        Public Property ControlID As String
        Public Property UpdatePanelRenderMode As UpdatePanelRenderMode
    End Class

    Public Class AjaxSetting
        Public Property AjaxControlID As String
        Public ReadOnly Property UpdatedControls As New List(Of AjaxUpdatedControl)
    End Class

    Public Class RadAjaxManager
        Inherits WebControl
        Implements IPostBackEventHandler

        Public Event AjaxRequest(ByVal sender As Object, ByVal e As AjaxRequestEventArgs)

        Public ReadOnly Property AjaxSettings As New List(Of AjaxSetting)

        Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            RaiseEvent AjaxRequest(Me, New AjaxRequestEventArgs(eventArgument))
        End Sub

    End Class

    Public Class RadAjaxPanel
        Inherits Panel
    End Class

    Public Class RadCodeBlock
        Inherits Control
    End Class

    Public Class RadScriptManager
        Inherits ScriptManager
    End Class

End Namespace

Namespace Telerik.Web

    Public NotInheritable Class SkinRegistrar

        Public Shared Function GetWebResourceUrl(ByVal page As Page, ByVal type As Type, ByVal resourceName As String) As String
            Return page.ClientScript.GetWebResourceUrl(type, resourceName)
        End Function

    End Class

End Namespace
