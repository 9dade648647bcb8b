''' <summary>
''' Holds shared physical constants in SI units, each with its unit noted beside it, for any part of
''' the program.
''' </summary>
Module Physics
    Public Const G_Light As Double = 299792458       '光速[m/s]
    Public Const G_Gravity As Double = 6.67384E-11     '万有引力定数[m3/(kg・s2)]
    Public Const G_Planck As Double = 6.62606957E-34   '　プランク定数[J・s]
    Public Const G_Eps0 As Double = 8.854187817E-12  '真空の誘電率ε0 [C2/(J・m)]
    Public Const G_Myu0 As Double = 1.2566370614E-06   '  真空の透磁率μ0[H/m]
End Module
