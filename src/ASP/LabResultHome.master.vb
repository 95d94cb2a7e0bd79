Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    ''' <summary>
    ''' The master page ~/LabResult/LabResultHome.master, precompiled: a head with the MasterHead placeholder
    ''' and a form with the ScriptManager, DivSampleColSelection and the DoctorContentPlaceHolder.
    ''' </summary>
    Public Class labresult_labresulthome_master
        Inherits MasterPage

        ''' <summary>
        ''' Registers the two placeholder names a content page may fill. The names are in lowercase
        ''' here, while the ids passed to Placeholder below are in mixed case.
        ''' </summary>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/LabResult/LabResultHome.master"
            Me.ContentPlaceHolders.Add("masterhead")
            Me.ContentPlaceHolders.Add("doctorcontentplaceholder")
        End Sub

        ''' <summary>
        ''' Controls are added in the order they render. The order is: the opening literal, the
        ''' head, the body-opening literal, the form, then the closing literal. Moving a call moves
        ''' that markup in the output.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Dim parser As IParserAccessor = Me
            ' The html element is plain literal text rather than a control, so the closing literal
            ' added last must keep it balanced.
            parser.AddParsedSubObject(New LiteralControl("<!DOCTYPE html>" & vbLf & "<html>" & vbLf))
            ' As an HtmlHead control, this is what the page exposes as its Header to code that
            ' adds to the head.
            Dim head As New HtmlHead("head")
            Dim title As New HtmlTitle()
            title.Text = "Result Verification"
            CType(head, IParserAccessor).AddParsedSubObject(title)
            CType(head, IParserAccessor).AddParsedSubObject(New LiteralControl(vbLf & "    <link rel=""icon"" href=""data:,"" />" & vbLf & "    <style type=""text/css"">.Dialog { position: absolute; z-index: 10; background: #fff; border: 1px solid #888; padding: 8px; }</style>" & vbLf & "    "))
            ' The placeholder comes after the title and style, so anything a content page puts in
            ' MasterHead renders after them.
            CType(head, IParserAccessor).AddParsedSubObject(Placeholder("MasterHead"))
            parser.AddParsedSubObject(head)
            parser.AddParsedSubObject(New LiteralControl(vbLf & "<body>" & vbLf))
            Dim form As New HtmlForm()
            form.ID = "form1"
            ' The ScriptManager is added to the form before the content placeholder. This means it
            ' exists ahead of any content control that needs it.
            Dim scriptManager As New ScriptManager()
            scriptManager.ID = "ScriptManager1"
            ' This lets client script on the content pages call their page methods.
            scriptManager.EnablePageMethods = True
            ' This div gets a fixed id and no content here.
            Dim divSampleColSelection As New HtmlGenericControl("div")
            divSampleColSelection.ID = "DivSampleColSelection"
            CType(form, IParserAccessor).AddParsedSubObject(scriptManager)
            CType(form, IParserAccessor).AddParsedSubObject(divSampleColSelection)
            CType(form, IParserAccessor).AddParsedSubObject(Placeholder("DoctorContentPlaceHolder"))
            parser.AddParsedSubObject(form)
            parser.AddParsedSubObject(New LiteralControl(vbLf & "</body>" & vbLf & "</html>" & vbLf))
        End Sub

        ''' <summary>
        ''' A ContentPlaceHolder holding the content page's template of the same id.
        ''' </summary>
        Private Function Placeholder(ByVal id As String) As ContentPlaceHolder
            ' A new placeholder is built on each call. It stays empty when the content page gives
            ' no template for the id.
            Dim ctrl As New ContentPlaceHolder()
            ctrl.ID = id
            ' ContentTemplates can be Nothing, so it is tested before the lookup by id.
            If Me.ContentTemplates IsNot Nothing AndAlso Me.ContentTemplates(id) IsNot Nothing Then
                Me.InstantiateInContentPlaceHolder(ctrl, CType(Me.ContentTemplates(id), ITemplate))
            End If
            Return ctrl
        End Function
    End Class
End Namespace
