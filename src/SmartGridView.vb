Namespace YYControls
    ''' <summary>
    ''' The grid that the theme's default skin styles; it adds nothing to GridView.
    ''' </summary>
    Public Class SmartGridView
        Inherits System.Web.UI.WebControls.GridView
    End Class
End Namespace
