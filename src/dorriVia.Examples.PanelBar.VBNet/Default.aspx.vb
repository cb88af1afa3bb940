Imports dorriVia.WebControls.PanelBar
Imports System.Data
Imports System.IO
Imports dorriVia.WebCode
Imports System.Web.UI


Public Class _Default
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        AddHandler Me.PanelBar.OnItemClick, AddressOf Me.PanelBar_OnItemClick
        AddHandler Me.Load, AddressOf Me.Page_Load

    End Sub
    Protected WithEvents plhExample As System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents ltrDescription As System.Web.UI.WebControls.Literal
    Protected WithEvents dlImages As System.Web.UI.WebControls.DataList
    Protected WithEvents ltrASCX As System.Web.UI.WebControls.Literal
    Protected WithEvents ltrXML As System.Web.UI.WebControls.Literal
    Protected WithEvents ltrCodeBehind As System.Web.UI.WebControls.Literal
    Protected WithEvents PanelBar As dorriVia.WebControls.PanelBar

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub


#End Region

    Private isLoaded As Boolean = False

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Place user code to initialize the page here
        If Me.Page.IsPostBack And IsNumeric(ViewState("CurrentExample")) Then
            LoadExample(CInt(ViewState("CurrentExample")))
        End If

    End Sub

    'HANDLES the onitemclick event, occurs when a menu item gets clicked
    Private Sub PanelBar_OnItemClick(ByVal e As dorriVia.WebControls.PanelBar.ItemClickEventArgs)
        ' Item ids count from zero and folders from one, so item 6 opens Examples/7. The menu
        ' order must match the folder numbers.
        LoadExample(e.ItemId + 1)
    End Sub

    'Loads the current example
    Private Sub LoadExample(ByVal num As Integer)

        ' Throws if the folder for this number has no Example.ascx.
        Dim c As Web.UI.Control = Page.LoadControl("~/Examples/" & CStr(num) & "/Example.ascx")

        ' Clearing first means a click replaces the example that Page_Load rebuilt, so only one
        ' example is ever shown.
        plhExample.Controls.Clear()
        plhExample.Controls.Add(c)

        'Load files syntax highlight
        'ASCX Control Example.ascx
        Dim objReader As TextReader
        Dim strHTML As String, strCodeBehind As String, strFile As String
        objReader = System.IO.File.OpenText(Server.MapPath(String.Format("~/Examples/{0}", num)) & "/Example.ascx")
        ' This HTML formatter is reused below for the XML file.
        Dim formatter As New dorriVia.WebCode.Formatter.HtmlFormat()
        formatter.Alternate = True
        strHTML = formatter.FormatCode(objReader.ReadToEnd())
        objReader.Close()
        ltrASCX.Text = strHTML

        'Example Data Xml File
        objReader = System.IO.File.OpenText(Server.MapPath(String.Format("~/Examples/{0}", num)) & "/Example.xml")
        strFile = formatter.FormatCode(objReader.ReadToEnd())
        objReader.Close()
        ltrXML.Text = strFile


        'Code-behind file Example.ascx.vb
        objReader = System.IO.File.OpenText(Server.MapPath(String.Format("~/Examples/{0}", num)) & "/Example.ascx.vb")
        Dim VBFormatter As New dorriVia.WebCode.Formatter.VisualBasicFormat()
        VBFormatter.Alternate = True
        strCodeBehind = VBFormatter.FormatCode(objReader.ReadToEnd())
        objReader.Close()
        ltrCodeBehind.Text = strCodeBehind

        'Load the Description (Example.txt)
        objReader = System.IO.File.OpenText(Server.MapPath(String.Format("~/Examples/{0}", num)) & "/Example.txt")
        ltrDescription.Text = objReader.ReadToEnd()
        objReader.Close()

        'Load used images
        Dim dtImages As DataTable = New DataTable("UsedImages")
        dtImages.Columns.Add("ImageURL")
        dtImages.Columns.Add("ImageFile")
        Dim str As String, pos As Integer
        ''get the image names
        For Each str In System.IO.Directory.GetFiles(Server.MapPath(String.Format("~/Images/{0}", num)))
            ' Skips past the separator, num and separator (as "/7/") to the file name. For num 7, if
            ' "/7/" starts at position 20, pos is 23 and Mid returns the name alone.
            pos = InStr(str, Path.DirectorySeparatorChar & CStr(num) & Path.DirectorySeparatorChar) + (Len(num.ToString) + 2)
            dtImages.Rows.Add(New Object() {"Images/" & CStr(num) & "/" & Mid(str, pos), Mid(str, pos)})
        Next
        dlImages.DataSource = dtImages
        dlImages.DataBind()
        isLoaded = True

        ' Read back by Page_Load on the next postback.
        Me.ViewState("CurrentExample") = num
    End Sub


End Class
