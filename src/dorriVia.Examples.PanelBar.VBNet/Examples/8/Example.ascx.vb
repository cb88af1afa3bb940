Public Class Example_8
    Inherits System.Web.UI.UserControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Panelbar8_1 As dorriVia.WebControls.PanelBar
    Protected WithEvents Panelbar8_2 As dorriVia.WebControls.PanelBar
    Protected WithEvents Panelbar8_3 As dorriVia.WebControls.PanelBar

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
    ''' anew each time.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Place user code to initialize the page here
        Panelbar8_1.NoJavascriptOutput = True
        Panelbar8_2.NoJavascriptOutput = True
        Panelbar8_3.NoJavascriptOutput = True

        ' All three bars read the same Example.xml, so a change to that file shows in each of
        ' them; the default page also lists only this one file as the example's data.
        Panelbar8_1.SourceXML = Server.MapPath("~/Examples/8") & "/Example.xml"
        Panelbar8_2.SourceXML = Server.MapPath("~/Examples/8") & "/Example.xml"
        Panelbar8_3.SourceXML = Server.MapPath("~/Examples/8") & "/Example.xml"
    End Sub

End Class
