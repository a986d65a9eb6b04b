' Defines the Default page theme: it links two stylesheets from the theme folder and registers one
' skin for YYControls.SmartGridView. ASP.NET reads ControlSkins and LinkedStyleSheets from the
' PageTheme base. When the skin is applied, BuildSmartGridViewSkin sets the grid's colors, border
' and padding, then passes each row-style object to a helper that sets its CSS class.
Imports System.Collections.Specialized
Imports System.Drawing
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class [Default]
    Inherits System.Web.UI.PageTheme

    Private controlSkinTable As HybridDictionary
    Private linkedSheets As String()
    Private Shared initialized As Boolean
    ''' <summary>
    ''' The skin ID is empty, so this is the default SmartGridView skin rather than one chosen by
    ''' SkinID.
    ''' </summary>
    Private Shared smartGridViewSkinKey As Object = PageTheme.CreateSkinKey(GetType(YYControls.SmartGridView), "")

    <DebuggerNonUserCode()>
    Public Sub New()
        ' A capacity of 1 matches the single skin registered below.
        controlSkinTable = New HybridDictionary(1)
        linkedSheets = New String() {"~/App_Themes/Default/Common.css", "~/App_Themes/Default/SmartGridView.css"}
        ' The delegate makes the theme call BuildSmartGridViewSkin whenever this skin is applied
        ' to a grid.
        controlSkinTable(smartGridViewSkinKey) = New ControlSkin(GetType(YYControls.SmartGridView), New ControlSkinDelegate(AddressOf BuildSmartGridViewSkin))
        If Not initialized Then initialized = True
    End Sub

    Protected Overrides ReadOnly Property AppRelativeTemplateSourceDirectory As String
        Get
            Return "~/App_Themes/Default/"
        End Get
    End Property

    Protected Overrides ReadOnly Property ControlSkins As IDictionary
        Get
            Return controlSkinTable
        End Get
    End Property

    Protected Overrides ReadOnly Property LinkedStyleSheets As String()
        Get
            Return linkedSheets
        End Get
    End Property

    <DebuggerNonUserCode()>
    Private Sub BuildRowStyle(style As TableItemStyle)
        style.CssClass = "Row"
    End Sub

    <DebuggerNonUserCode()>
    Private Sub BuildSelectedRowStyle(style As TableItemStyle)
        style.CssClass = "SelectedRow"
    End Sub

    <DebuggerNonUserCode()>
    Private Sub BuildHeaderStyle(style As TableItemStyle)
        style.CssClass = "HeaderRow"
    End Sub

    <DebuggerNonUserCode()>
    Private Sub BuildAlternatingRowStyle(style As TableItemStyle)
        style.CssClass = "AlternatingRow"
    End Sub

    <DebuggerNonUserCode()>
    Private Sub BuildPagerStyle(style As TableItemStyle)
        style.CssClass = "PagerRow"
    End Sub

    <DebuggerNonUserCode()>
    Private Function BuildSmartGridViewSkin(ctrl As Control) As Control
        ' The cast throws InvalidCastException for any control that is not a SmartGridView.
        Dim grid As YYControls.SmartGridView = CType(ctrl, YYControls.SmartGridView)
        grid.BackColor = Color.White
        ' RGB 153,153,153 is opaque mid-grey, #999999.
        grid.BorderColor = Color.FromArgb(153, 153, 153)
        grid.BorderStyle = WebControls.BorderStyle.Solid
        grid.BorderWidth = New Unit(1.0, UnitType.Pixel)
        grid.CellPadding = 3
        ' Each helper changes the grid's existing style object in place and sets only CssClass, so
        ' the style's other properties are kept.
        BuildRowStyle(grid.RowStyle)
        BuildSelectedRowStyle(grid.SelectedRowStyle)
        BuildHeaderStyle(grid.HeaderStyle)
        BuildAlternatingRowStyle(grid.AlternatingRowStyle)
        BuildPagerStyle(grid.PagerStyle)
        ' The same grid instance is returned.
        Return grid
    End Function
End Class
End Namespace
