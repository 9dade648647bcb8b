Module BayesUtil
    ''' <summary>
    ''' Holds the Markov chain Monte Carlo settings shared through gb_param.
    ''' </summary>
    Public Structure MCParam
        Public aband As Integer      '間引き間隔
        Public use As Integer        '使用データ数
        Public sigma1 As Double      'モンテカルロの１ステップのステップ幅
        Public eps As Double         '典型散乱の時のHの割引率
        Public lmax As Integer       'Lの上限
        Public init As Double      '典型散乱の時のHの初期値
        Public disc As Integer       'データの数列（１：降順　−１：昇順）
    End Structure
    ' The starting values are those frmBayesEst1 sets on loading, so frmBayesEst2 used first has them.
    Public gb_method As Integer = 1        'Fortran のcommon 文の再現
    Public gb_seed As Integer = 1
    Public gb_auto As Boolean      '作図の有無
    Public gb_param As MCParam = New MCParam With {.aband = 1000, .use = 1000, .sigma1 = 0.05, .eps = 0.05, .lmax = 10}     'マルコフ連鎖モンテカルロの定数
End Module
