Public Class Example_7
    Inherits System.Web.UI.UserControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents panelbar7 As dorriVia.WebControls.PanelBar

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region


    ''' <summary>
    ''' Runs on every request that shows this example, because the default page loads the control
    ''' anew each time, so these settings are never carried over.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Place user code to initialize the page here
        panelbar7.NoJavascriptOutput = True
        ' Points the bar at Example.xml in this control's own folder, the same file the default
        ' page shows as the XML source.
        panelbar7.SourceXML = Server.MapPath("~/Examples/7") & "/Example.xml"
    End Sub

End Class
