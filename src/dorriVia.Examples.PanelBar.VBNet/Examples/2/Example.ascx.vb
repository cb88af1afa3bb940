Public Class Example_2
    Inherits System.Web.UI.UserControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Panelbar2_1 As dorriVia.WebControls.PanelBar
    Protected WithEvents Panelbar2_2 As dorriVia.WebControls.PanelBar
    Protected WithEvents Panelbar2_3 As dorriVia.WebControls.PanelBar

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Place user code to initialize the page here
        Panelbar2_1.NoJavascriptOutput = True
        Panelbar2_2.NoJavascriptOutput = True
        Panelbar2_3.NoJavascriptOutput = True

        ' All the bars read the same Example.xml in this folder.
        Panelbar2_1.SourceXML = Server.MapPath("~/Examples/2") & "/Example.xml"
        Panelbar2_2.SourceXML = Server.MapPath("~/Examples/2") & "/Example.xml"
        Panelbar2_3.SourceXML = Server.MapPath("~/Examples/2") & "/Example.xml"
    End Sub

End Class
