' Stand-in for InovarMais.Core.Web, the maker's base classes for VWG windows and controls, and for
' the host's part of a request: the VWG server gives every request an HttpContext with a Session
' and a referrer, a file sent to the browser is saved here in the downloads folder of the settings, and
' an address opened in a new browser window is said on standard output.
Imports System.Web

Namespace InovarMais.Core.Web

    Public Enum DownloadContentType
        Excel
        Pdf
    End Enum

    Public Class FormBase
        Inherits Gizmox.WebGUI.Forms.Form

        Public Sub SendFile(ByVal bytes As Byte(), ByVal fileName As String, ByVal contentType As DownloadContentType)
            Anfitriao.GuardaDownload(bytes, fileName)
        End Sub

        ''' <summary>Runs the work, then the follow-up, on the calling (UI) thread.</summary>
        Public Sub StartAsyncTask(ByVal work As Action, ByVal followUp As Action, ByVal interval As Integer, ByVal message As String, ByVal state As Object)
            work()
            followUp()
        End Sub

        Public Sub SetAsyncTaskAsFinished()
        End Sub
    End Class

    Public Class UserControlBase
        Inherits Gizmox.WebGUI.Forms.UserControl

        Public Sub SendFile(ByVal bytes As Byte(), ByVal fileName As String, ByVal contentType As DownloadContentType)
            Anfitriao.GuardaDownload(bytes, fileName)
        End Sub
    End Class

    ''' <summary>The host's request: a session and a referrer for HttpContext.Current, and downloads.</summary>
    Public Class Anfitriao
        Private Class Pedido
            Inherits Hosting.SimpleWorkerRequest
            Private ReadOnly referrer As String
            Public Sub New(ByVal referrer As String)
                MyBase.New("/", AppDomain.CurrentDomain.BaseDirectory, "Form.wgx", "", New IO.StringWriter)
                Me.referrer = referrer
            End Sub
            Public Overrides Function MapPath(ByVal virtualPath As String) As String
                Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, If(virtualPath, "").TrimStart("/"c))
            End Function
            Public Overrides Function GetKnownRequestHeader(ByVal index As Integer) As String
                If index = HttpWorkerRequest.HeaderReferer Then Return referrer
                Return MyBase.GetKnownRequestHeader(index)
            End Function
        End Class

        ''' <summary>Gives this thread a request from the referrer's page, with a working Session.</summary>
        Public Shared Sub Inicia(ByVal referrer As String)
            ' The settings are read before the request exists; with it, they would come from web.config.
            If InovarMais.Core.SQL.Ligacao = "" Or PastaDownloads = "" Then Return
            AppDomain.CurrentDomain.SetData(".appVPath", "/")
            AppDomain.CurrentDomain.SetData(".appPath", AppDomain.CurrentDomain.BaseDirectory)
            Dim ctx As New HttpContext(New Pedido(referrer))
            SessionState.SessionStateUtility.AddHttpSessionStateToContext(ctx, New SessionState.HttpSessionStateContainer("sessao", New SessionState.SessionStateItemCollection, New HttpStaticObjectsCollection, 20, True, HttpCookieMode.UseCookies, SessionState.SessionStateMode.InProc, False))
            HttpContext.Current = ctx
        End Sub

        ''' <summary>The program's settings, read before any request exists (with one, they would come from web.config).</summary>
        Public Shared ReadOnly Property Definicoes As New Specialized.NameValueCollection(System.Configuration.ConfigurationManager.AppSettings)
        Public Shared ReadOnly Property PastaDownloads As String = IO.Path.GetFullPath(Definicoes("PastaDownloads"))

        ''' <summary>Saves what the browser would download under the folder of the setting PastaDownloads.</summary>
        Public Shared Function GuardaDownload(ByVal bytes As Byte(), ByVal fileName As String) As String
            IO.Directory.CreateDirectory(PastaDownloads)
            Dim caminho As String = IO.Path.Combine(PastaDownloads, fileName)
            IO.File.WriteAllBytes(caminho, bytes)
            Console.WriteLine("Ficheiro enviado: " & caminho)
            Return caminho
        End Function

        ''' <summary>Opens an address of the application (a path under its folder) in a new browser window: here it says the address.</summary>
        Public Shared Sub AbreEndereco(ByVal caminho As String)
            Dim pagina As String = HttpContext.Current.Request.UrlReferrer.GetLeftPart(UriPartial.Path)
            Console.WriteLine("Endereço aberto: " & pagina.Substring(0, pagina.LastIndexOf("/")) & caminho)
        End Sub
    End Class

End Namespace

Namespace InovarMais.Core.Web.Style
    ''' <summary>
    ''' Stand-in for the renderer's styling of a control: a grid button of a template (drawn as an icon
    ''' on the web) gets a small font and, when it has no text, "...".
    ''' </summary>
    Public Class Styler
        Public Shared Sub ForceApply(ByVal control As System.Windows.Forms.Control)
            Dim bt = TryCast(control, Gizmox.WebGUI.Forms.Button)
            If bt Is Nothing OrElse bt.CustomTemplate = "" Then Return
            bt.Font = New System.Drawing.Font("Tahoma", 6.25!, System.Drawing.FontStyle.Bold)
            If bt.Text = "" Then bt.Text = "..."
        End Sub
    End Class
End Namespace
