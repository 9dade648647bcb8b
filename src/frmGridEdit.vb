Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports Analysis

Partial Friend Class frmGridEdit
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Being Public, this tooltip can be reached by code outside the form.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    '
    ' ԌǗϐ
    '
    Private currentrow As Integer   '݂̍s
    Private currentcol As Integer   '݂̗
    '
    ' Redo/Undoptϐ
    '
    Private org_pagenumber As Integer       '̃y[W
    ''' <summary>
    ''' Each org_ field has a p_ field below with the same name after the prefix and the same type,
    ''' so the two sets hold values of matching shape.
    ''' </summary>
    Private org_rownumber() As Integer      's
    Private org_colnumber() As Integer      '
    Private org_maxrownumber As Integer     'O̍ő s
    Private org_maxcolnumber As Integer     'O̍ő 
    ''' <summary>
    ''' This is declared as a three-dimensional Object array with no bounds, so it is Nothing until
    ''' sized with ReDim, and each element can hold a value of any type.
    ''' </summary>
    Private org_grid(,,) As Object            'ÕO[htB[h̕ϐ
    Private org_currentpage As Integer      '݂̃y[ŴƂ̃y[W(y[W')
    Private org_row As Integer              '݂̍ŝƂ̍s(s')
    Private org_col As Integer              '݂̗̂Ƃ̗()
    ''' <summary>
    ''' This is a two-dimensional String array, unlike the three-dimensional grid arrays.
    ''' </summary>
    Private org_pagecomment(,) As String
    '
    Private p_pagenumber As Integer       '̃y[W
    Private p_rownumber() As Integer      's
    Private p_colnumber() As Integer      '
    Private p_maxrownumber As Integer     'O̍ő s
    Private p_maxcolnumber As Integer     'O̍ő 
    Private p_grid(,,) As Object            'ÕO[htB[h̕ϐ
    Private p_currentpage As Integer      '݂̃y[ŴƂ̃y[W(y[W')
    Private p_row As Integer              '݂̍ŝƂ̍s(s')
    Private p_col As Integer              '݂̗̂Ƃ̗()
    Private p_pagecomment(,) As String
    '
    ' NbvO[hf[^ۑf[^x[Ẍ
    ' [FIELD_DB(x,y)A.FIELD_DB(0,y) ̓y[W
    '   (x,y)̃cwڂ̃f[^^.Grid(x,y)ɊeŕۑƂłA.Grid(0,y)
    '   O[hɊےf[^̒[i[Ab́bȑAtB[h̖́
    '   ̂ƂɎACGhԂ[Љi[
    ' DB+Analy(x,y)łA̓[dpf[^
    '
    Private q_grid(,,) As Object               ' 29894/11/22
    Private gridwidth As Integer
    ''' <summary>
    ''' Dim at class level declares a Private field, so sep and StrPrint are as private as the
    ''' fields above.
    ''' </summary>
    Dim sep As String
    Dim StrPrint As String
End Class
