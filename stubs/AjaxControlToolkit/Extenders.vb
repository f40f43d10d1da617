' Stands in for the AjaxControlToolkit package, which no registry here serves. Plain server-side
' versions of the three extenders the site uses, with only the members its files and markup use.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace AjaxControlToolkit

    ''' <summary>
    ''' What the three extenders share: the id of the control they act on, found in their naming
    ''' container.
    ''' </summary>
    Public MustInherit Class ExtenderControlBase
        Inherits Control

        Public Property TargetControlID As String

        Protected Function FindNear(ByVal id As String) As Control
            Return NamingContainer.FindControl(id)
        End Function
    End Class

    ''' <summary>
    ''' Keeps the panel named by PopupControlID hidden until Show is called in the request, then shows
    ''' it at X,Y over the page; the OkControlID button hides it again in the browser.
    ''' </summary>
    Public Class ModalPopupExtender
        Inherits ExtenderControlBase

        Private shown As Boolean

        Public Property PopupControlID As String
        Public Property OkControlID As String
        Public Property DropShadow As Boolean
        Public Property X As Integer
        Public Property Y As Integer
        Public Property Enabled As Boolean = True

        Public Sub Show()
            shown = True
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            AddHandler Page.SaveStateComplete, AddressOf PlacePopup
        End Sub

        ' Runs once the view state is saved, so what is shown in one request is not kept for the next.
        Private Sub PlacePopup(ByVal sender As Object, ByVal e As EventArgs)
            Dim popup As WebControl = TryCast(FindNear(PopupControlID), WebControl)
            If popup Is Nothing Then Return
            If shown AndAlso Enabled Then
                popup.Style("display") = "block"
                popup.Style("position") = "fixed"
                popup.Style("left") = X & "px"
                popup.Style("top") = Y & "px"
                popup.Style("z-index") = "1000"
                If DropShadow Then popup.Style("box-shadow") = "5px 5px 10px #666"
            Else
                popup.Style("display") = "none"
            End If
            Dim ok As Button = TryCast(FindNear(OkControlID), Button)
            If ok IsNot Nothing Then
                ok.OnClientClick = "document.getElementById('" & popup.ClientID & "').style.display='none';return false;"
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Gives the target control a box shadow.
    ''' </summary>
    Public Class DropShadowExtender
        Inherits ExtenderControlBase

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            Dim target As WebControl = TryCast(FindNear(TargetControlID), WebControl)
            If target IsNot Nothing Then target.Style("box-shadow") = "3px 3px 6px #888"
        End Sub
    End Class

    ''' <summary>
    ''' Shows WatermarkText in the empty target text box, as its placeholder.
    ''' </summary>
    Public Class TextBoxWatermarkExtender
        Inherits ExtenderControlBase

        Public Property WatermarkText As String

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            Dim target As TextBox = TryCast(FindNear(TargetControlID), TextBox)
            If target IsNot Nothing Then target.Attributes("placeholder") = WatermarkText
        End Sub
    End Class

End Namespace
