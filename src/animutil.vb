''' <summary>
''' Declares value-type records in two families, a2_ and a3_, for shapes, functions, text and
''' physics items. The module has no methods, so every field is filled and read by code that uses
''' these types. Most geometry and colour fields are Strings, most divide numbers and modes are
''' Integers, and times and order values are Doubles. Every a2_ structure except a2_vardata ends
''' with ord, starttime, stoptime and dispmode. No a3_ structure has ord, and many a3_ physics
''' records carry no timing fields at all.
''' </summary>
Module animutil
    ''' <summary>
    ''' min and max share one Dim and are both String, unlike the Double bounds of a2_colorzdata.
    ''' mode is an Integer here but a String in a2_impfundata. On a new instance the strings are
    ''' Nothing and the numbers are zero.
    ''' </summary>
    Public Structure a2_funcdata
        Dim func As String 'function
        Dim c As String 'color
        Dim mode As Integer 'mode
        Dim min, max As String '(min,max)
        Dim div As Integer 'divide number
        Dim xy As Integer 'x:0 or y:1...
        Dim ord As Double 'order
        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure
    ''' <summary>
    ''' Assigning a structure copies its fields, but sx() is an array reference, so a copy and its
    ''' source share the same elements until one of them gets a new array. On a fresh instance sx is
    ''' Nothing and must be allocated with ReDim or an assignment before it is indexed.
    ''' </summary>
    Public Structure a2_imagedata
        Dim sx() As String 'upleft,downright
        Dim c As String 'color
        Dim w As String 'image
        Dim theta As String 'rotation angle
        Dim paint As Integer 'painted
        Dim imode As Integer

        Dim ord As Double 'order
        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure
    ''' <summary>
    ''' Has the same tail as a2_funcdata, but mode is a String here and there are no min, max or xy
    ''' fields.
    ''' </summary>
    Public Structure a2_impfundata
        Dim func As String 'function
        Dim c As String 'color
        Dim mode As String 'mode
        Dim div As Integer 'divide number

        Dim ord As Double 'order
        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure
    ''' <summary>
    ''' Like every array field in this module, sx() starts as Nothing. r is held as text, while div
    ''' is an Integer that defaults to 0.
    ''' </summary>
    Public Structure a2_paramdata1
        Dim sx() As String 'upleft,downright
        Dim c As String 'color
        Dim mode As Integer 'mode
        Dim div As Integer 'div
        Dim r As String 'radious
        Dim ord As Double 'order
        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure
    ''' <summary>
    ''' div1 and div2 come from one Dim and are both Integer, while sx() and tr are text.
    ''' </summary>
    Public Structure a2_paramdata2
        Dim sx() As String 'functions*3
        Dim c As String 'color
        Dim div1, div2 As Integer
        Dim tr As String 'transform matrics
        Dim ord As Double 'Order
        Dim paint As Integer 'painted
        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure
    ''' <summary>
    ''' theta and rot are Strings; n and paint are the only Integers.
    ''' </summary>
    Public Structure a2_polydata
        Dim sx() As String 'center
        Dim r As String 'length of a side
        Dim n As Integer 'polygon
        Dim c As String 'color
        Dim theta As String
        Dim rot As String 'rotation
        Dim tr As String 'transform matrixses
        Dim paint As Integer 'painted
        Dim ord As Double 'order
        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure
    ''' <summary>
    ''' Holds three separate String arrays, sx1, sx2 and sx3, each Nothing until allocated.
    ''' </summary>
    Public Structure a2_tridata
        Dim sx1() As String 's(1),s(2),s(3)
        Dim sx2() As String 'functions*3
        Dim sx3() As String 'functions*3
        Dim c As String 'color
        Dim tr As String 'transform matrixses
        Dim paint As Integer
        Dim ord As Double 'order
        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure
    ''' <summary>
    ''' Same layout as a2_tridata with one more point array, sx4.
    ''' </summary>
    Public Structure a2_squdata
        Dim sx1() As String 's(1),s(2),s(3)
        Dim sx2() As String 'functions*3
        Dim sx3() As String
        Dim sx4() As String
        Dim c As String 'color
        Dim tr As String 'transform matrixses
        Dim paint As Integer 'painted
        Dim ord As Double 'order
        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure
    ''' <summary>
    ''' Unlike most a2_ shape records it has no c field; paint is the only Integer.
    ''' </summary>
    Public Structure a2_clipdata
        Dim sx() As String 'functions*3
        Dim w As String 'width
        Dim theta As String
        Dim paint As Integer
        Dim ord As Double 'order
        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure
    ''' <summary>
    ''' The plotting range is held as four Double values rather than text, and there is no c field.
    ''' </summary>
    Public Structure a2_colorzdata
        Dim func As String 'function
        Dim mode As Integer 'mode
        Dim xmin, xmax, ymin, ymax As Double '(min,max)
        Dim div As Integer 'divide number
        Dim tr As String

        Dim ord As Double 'order
        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure
    ''' <summary>
    ''' Holds two point arrays. grip is an Integer, and nr is the only Double besides ord and the
    ''' times.
    ''' </summary>
    Public Structure a2_connectdata
        Dim sx1() As String 'upleft,downright
        Dim sx2() As String 'functions*3
        Dim c As String 'color
        Dim mode As Integer
        Dim r As String
        Dim grip As Integer
        Dim nr As Double

        Dim ord As Double 'order
        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure

    ''' <summary>
    ''' Has only numeric fields plus dispmode and no arrays, so a copy shares nothing with its
    ''' source.
    ''' </summary>
    Public Structure a2_grddata
        Dim widthl As Double
        Dim widths As Double
        Dim ord As Double
        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure
    ''' <summary>
    ''' A single sx() array plus three String fields, with no paint or mode.
    ''' </summary>
    Public Structure a2_balldata
        Dim sx() As String ' center
        Dim r As String ' radious
        Dim c As String ' color
        Dim tr As String ' coordinate translation
        Dim ord As Double
        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure
    ''' <summary>
    ''' sx() and sw() are both Nothing on a new instance, and a copy shares them with its source.
    ''' </summary>
    Public Structure a2_boxdata
        Dim sx() As String
        Dim sw() As String
        Dim c As String
        Dim theta As String
        Dim tr As String
        Dim paint As Integer

        Dim ord As Double
        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure
    ''' <summary>
    ''' starttime, stoptime and ord come from one Dim, all Double, so the tail matches the other a2_
    ''' records despite the different order. ratio and theta are Strings.
    ''' </summary>
    Public Structure a2_circledata
        Dim sx() As String ' center
        Dim r As String ' radious
        Dim c As String ' color
        Dim ratio As String
        Dim theta As String
        Dim tr As String
        Dim paint As Integer

        Dim starttime, stoptime, ord As Double
        Dim dispmode As String
    End Structure
    ''' <summary>
    ''' format() is a String array that is Nothing until allocated, lp is an Integer, and str and
    ''' fsize are text.
    ''' </summary>
    Public Structure a2_stringdata
        Dim sx() As String
        Dim c As String
        Dim str As String
        Dim fsize As String
        Dim lp As Integer
        Dim format() As String
        Dim ord As Double
        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure
    ''' <summary>
    ''' Just two Strings with no timing or order fields. a3_vardata has the same layout but is a
    ''' distinct type, so one cannot be assigned to the other without copying fields.
    ''' </summary>
    Public Structure a2_vardata
        Dim sl As String
        Dim sr As String
    End Structure
    ''' <summary>
    ''' Has the same fields as a2_paramdata1 apart from ord.
    ''' </summary>
    Public Structure a3_paramdata1
        Dim sx() As String 'initial or terminal point 
        Dim mode As Integer
        Dim c As String 'color
        Dim div As Integer 'div
        Dim r As String 'raduois
        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure
    ''' <summary>
    ''' Compared with a2_paramdata2 it adds imode and drops ord. On a new instance paint and imode
    ''' are 0, which selects the first listed meaning of each.
    ''' </summary>
    Public Structure a3_paramdata2
        Dim sx() As String 'functions*3
        Dim c As String 'color
        Dim div1, div2 As Integer
        Dim tr As String 'transform matrics
        Dim paint As Integer 'painted 0:wire 1:problem 2:none
        Dim imode As Integer '0:x^2+y^2+z^2 1:frame 2:no shadow
        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure
    ''' <summary>
    ''' r, c, theta, phi, rot and tr share one Dim and are all Strings, and n, rdiv and paint are
    ''' Integers from one Dim. Compared with a2_polydata it adds phi and rdiv.
    ''' </summary>
    Public Structure a3_polydata
        Dim sx() As String
        Dim r, c, theta, phi, rot, tr As String
        Dim n, rdiv, paint As Integer
        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure
    ''' <summary>
    ''' Has the same String fields as a3_polydata, but tdiv and pdiv replace n and rdiv, and imode
    ''' is added.
    ''' </summary>
    Public Structure a3_spherdata
        Dim sx() As String
        Dim r, c, theta, phi, rot, tr As String
        Dim tdiv, pdiv, paint, imode As Integer
        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure
    ''' <summary>
    ''' plot takes the place of paint; otherwise it matches a2_balldata without ord.
    ''' </summary>
    Public Structure a3_balldata
        Dim sx() As String ' center
        Dim r As String ' radious
        Dim c As String ' color
        Dim tr As String ' coordinate translation
        Dim plot As Integer 'solid
        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure
    ''' <summary>
    ''' Adds phi and rot beside theta compared with a2_boxdata, and drops ord.
    ''' </summary>
    Public Structure a3_boxdata
        Dim sx() As String
        Dim sw() As String
        Dim c As String
        Dim theta, phi, rot As String
        Dim tr As String
        Dim paint As Integer

        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure
    ''' <summary>
    ''' Field for field it is a2_tridata without ord.
    ''' </summary>
    Public Structure a3_tridata
        Dim sx1() As String 's(1),s(2),s(3)
        Dim sx2() As String 'functions*3
        Dim sx3() As String 'functions*3
        Dim c As String 'color
        Dim tr As String 'transform matrixses
        Dim paint As Integer
        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure
    ''' <summary>
    ''' Has six Double bounds, one pair per axis, extending the four of a2_colorzdata. func is a
    ''' single String.
    ''' </summary>
    Public Structure a3_funczdata
        Dim func As String 'function*3
        Dim c As String 'color
        Dim xmin, xmax, ymin, ymax, zmin, zmax As Double
        Dim tr As String 'transform matrixses
        Dim xyz As Integer 'draw about x:0 or y:1...
        Dim div As Integer 'divide number
        Dim paint As Integer 'painted
        Dim imode As Integer 'shadow
        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure
    ''' <summary>
    ''' Matches a2_connectdata without grip, nr and ord.
    ''' </summary>
    Public Structure a3_connectdata
        Dim sx1() As String 'upleft,downright
        Dim sx2() As String 'functions*3
        Dim c As String 'color
        Dim mode As Integer
        Dim r As String
        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure
    ''' <summary>
    ''' Holds only an sx() array, a String charge and two Integers, with no colour or timing fields.
    ''' </summary>
    Public Structure a3_cdens1
        Dim sx() As String 'center,width
        Dim charge As String
        Dim div1, div2 As Integer 'divide number
    End Structure
    ''' <summary>
    ''' Matches a2_stringdata without ord.
    ''' </summary>
    Public Structure a3_stringdata
        Dim sx() As String
        Dim c As String
        Dim str As String
        Dim fsize As String
        Dim lp As Integer
        Dim format() As String
        Dim starttime, stoptime As Double
        Dim dispmode As String
    End Structure
    Public Structure a3_vardata
        Dim sl As String
        Dim sr As String
    End Structure
    ''' <summary>
    ''' Has starttime and stoptime but no dispmode, and current is a Double.
    ''' </summary>
    Public Structure a3_ecurrent
        Dim sx() As String
        Dim current As Double
        Dim mode As Integer 'wire 0:(x,y,z,) 1:(x,y,z,theta,phi,r)
        Dim c As String
        Dim div As Integer
        Dim r As String
        Dim starttime, stoptime As Double
    End Structure
    ''' <summary>
    ''' Carries no timing fields, unlike the drawing records above.
    ''' </summary>
    Public Structure a3_eline
        Dim sx() As String 'functions*3
        Dim c As String 'color
        Dim div As Integer 'divide number
        Dim mode As Integer 'line or closed
    End Structure
    ''' <summary>
    ''' mode defaults to 0 on a new instance, which is the first of the listed modes.
    ''' </summary>
    Public Structure a3_mline
        Dim sx() As String 'functions*3
        Dim c As String 'color
        Dim div As Integer 'divide number
        Dim mode As Integer
        '0:displaying wired
        '1:displaying (mdx,mdy,mdz) with arrows in (x,y,z)
        '2:displaying iamnt (x,y,z,mdx,mdy,mdz)
    End Structure
    ''' <summary>
    ''' x1, x2, x3 and init are Double arrays, each Nothing until allocated. fnc and pfnc are
    ''' Strings and no is an Integer.
    ''' </summary>
    Public Structure a3_mcmc
        Dim name As String 'name,mass,charge
        Dim fnc As String
        Dim pfnc As String
        Dim no As Integer
        Dim x1() As Double
        Dim x2() As Double
        Dim x3() As Double
        Dim init() As Double
    End Structure
    ''' <summary>
    ''' mass and charge are kept as Strings, and position and velocity as String arrays.
    ''' </summary>
    Public Structure a3_particledata
        Dim name As String 'name,mass,charge
        Dim mass As String
        Dim charge As String
        Dim x() As String 'position
        Dim v() As String 'velocity
    End Structure

    ''' <summary>
    ''' data(,) is a two-dimensional String array. charge is a Double here but a String in
    ''' a3_particledata and a3_cdens1.
    ''' </summary>
    Public Structure a3_condstl
        Dim data(,) As String
        Dim no As Integer
        Dim name As String 'name 
        Dim charge As Double '[C]
        Dim c As String
        Dim comb() As String
    End Structure
    ''' <summary>
    ''' c is an Integer here, unlike the String c elsewhere. data(,) is a two-dimensional Double
    ''' array, and max() and min() are Double arrays, all Nothing until allocated.
    ''' </summary>
    Public Structure a3_stldata
        Dim c As Integer 'color
        Dim size As Double
        Dim name As String
        Dim no As Integer
        Dim data(,) As Double
        Dim max() As Double
        Dim min() As Double
        Dim disp As Integer
    End Structure

    ''' <summary>
    ''' Shares name, the Double charge, c and comb() with a3_condstl, but holds sx() and two Integer
    ''' divide numbers instead of a data grid.
    ''' </summary>
    Public Structure a3_conductor
        Dim sx() As String
        Dim name As String
        Dim charge As Double
        Dim c As String
        Dim div1, div2 As Integer
        Dim comb() As String
    End Structure

End Module
