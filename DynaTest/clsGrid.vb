Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.Data
Imports System.Text

''' <summary>
''' Shared helpers that build DataGrid table styles from resource captions.
''' </summary>
Public Class clsGrid
    Public Const ScrollBarWidth As Integer = 21

    Public Const ControlBorder As Integer = 2
    Public Structure ColumnInfo
        Dim sName As String
        Dim iWidth As Integer
    End Structure

    Public Shared Sub GridStyle(ByRef pdgStyleList As DataGridTableStyle, ByVal sMappingName As String)
        '-----------------------------------------------------------------------------------------------------------------------
        'Purpose:       Style a datagrid
        '-----------------------------------------------------------------------------------------------------------------------
        'Parameters:
        ' pdgStyleList  (ByRef)   Grid style
        ' sMappingName  (String)  Mapping name of the table style
        '-----------------------------------------------------------------------------------------------------------------------
        pdgStyleList.SelectionBackColor = SystemColors.Control
        ' Selected cells are drawn in the standard control colours instead of highlight colours.
        pdgStyleList.SelectionForeColor = SystemColors.ControlText
        pdgStyleList.MappingName = sMappingName
    End Sub

    ''' <summary>
    ''' No indicative width is given, so the heading alone decides the column width.
    ''' </summary>
    Public Shared Sub AddColumns(ByVal sCol As String, ByVal fntDBGrid As Font, ByRef pdgStyleList As DataGridTableStyle, ByRef pgrfx As Drawing.Graphics)

        Dim uCol As ColumnInfo
        uCol.sName = sCol
        AddColumns(uCol, fntDBGrid, pdgStyleList, pgrfx)
    End Sub

    ''' <summary>
    ''' iColWidth acts as a minimum width; a longer heading widens the column.
    ''' </summary>
    Public Shared Sub AddColumns(ByVal sCol As String, iColWidth As Integer, ByVal fntDBGrid As Font, ByRef pdgStyleList As DataGridTableStyle, ByRef pgrfx As Drawing.Graphics)

        Dim uCol As ColumnInfo
        uCol.sName = sCol
        uCol.iWidth = iColWidth
        AddColumns(uCol, fntDBGrid, pdgStyleList, pgrfx)
    End Sub

    Public Shared Function AddColumns(ByVal uCol As ColumnInfo, ByVal fntDBGrid As Font, ByRef pdgStyleList As DataGridTableStyle, ByRef pgrfx As Drawing.Graphics, Optional ByVal bReadOnly As Boolean = True) As Integer

        '-----------------------------------------------------------------------------------------------------------------------
        'Purpose:   Add a text column to the grid style
        '-----------------------------------------------------------------------------------------------------------------------
        'Parameters:
        ' pdgStyleList  (ByRef)(DataGridTableStyle) Collection of columns to add

        'Return Values:
        ' Integer   Width of the added column, or 0 if no column was added
        '-----------------------------------------------------------------------------------------------------------------------

        Dim sCaption As String
        Dim dbgtextColumn As DataGridTextBoxColumn
       
        Dim sizfCaption As Drawing.SizeF

        Dim iWidth As Integer

        AddColumns = 0
        ' The caption comes from the resource key "i" plus the column name. A missing key gives
        ' Nothing, so no column is added and 0 is returned.
        sCaption = CStr((New Resources.ResourceManager("DynaTest.Dyno", GetType(clsGrid).Module.Assembly)).GetString("i" & uCol.sName))
        If Len(sCaption) > 0 Then

            dbgtextColumn = New DataGridTextBoxColumn

            ' An empty Format with no FormatInfo shows values in their default string form.
            dbgtextColumn.Format = ""
            dbgtextColumn.FormatInfo = Nothing

            dbgtextColumn.HeaderText = sCaption
            dbgtextColumn.ReadOnly = bReadOnly

            'need to set the column mapping name at the same time as adding the column to the grid data columns
            dbgtextColumn.MappingName = uCol.sName

            ' Null cells show blank instead of the grid's default null text.
            dbgtextColumn.NullText = ""

            'Get the width needed to display the heading in this font
            sizfCaption = pgrfx.MeasureString(sCaption, fntDBGrid)

            'The column width is the maximum of the heading width and the indicative width
            dbgtextColumn.Width = CInt(Math.Max(Math.Ceiling(CDbl(sizfCaption.Width)) + 10, uCol.iWidth))

            pdgStyleList.GridColumnStyles.Add(dbgtextColumn)

            ' The width is returned so callers can total the column widths.
            AddColumns = dbgtextColumn.Width

        End If
    End Function


End Class
