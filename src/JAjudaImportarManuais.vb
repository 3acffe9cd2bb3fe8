Imports System
Imports System.Web
Imports InovarMais.Core
Imports InovarMais.Core.Web

Public Class JAjudaImportarManuais
    Inherits FormBase


    Public Sub PopulateForm()

        ' Without a referrer there is no folder to resolve the PDF under, and nothing is shown.
        Dim url = If(HttpContext.Current.Request.UrlReferrer?.GetLeftPart(UriPartial.Path), "")

        Dim lastIndexOf = url.LastIndexOf("/")
        If lastIndexOf < 0 Then
            Return
        End If

        ' Drops the page name, so ".../app/Form.wgx" becomes ".../app" and the PDF resolves under
        ' that folder.
        Dim computeLogFilePath = url.Substring(0, lastIndexOf)

        ' Millisecond ranges only 0–999, so the suffix can repeat.
        Dim path = computeLogFilePath + "/Manuais/ASE_manuais_escolares.pdf?v=" & DateTime.Now.Millisecond

        HtmlBox1.Url = path

    End Sub

    Private Sub btImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btImprimir.Click
        HtmlBox1.Print()
    End Sub
   
End Class
