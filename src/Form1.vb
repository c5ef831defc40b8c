''' <summary>
''' Solves for a consumption rule over a capital grid by repeatedly applying the Euler equation,
''' then simulates capital and consumption over 100 periods and draws the consumption path. Grid
''' values, the iterated rule and the simulated path feed each other in sequence inside the button
''' handler.
''' </summary>
Public Class Form1

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim kGrid(0 To 100), cFunc(0 To 100), cNew(0 To 100) As Single '資本の格子点と消費関数
        Dim alpha, beta, kss, dK, kNext, pos, lo, hi, cInterp, mpk, dist As Single
        Dim j, t As Single

        '--- 割引因子
        beta = 0.95
        '---  生産関数
        alpha = 0.33 '0 to 1

        '定常状態の資本ストック
        kss = ((1 / beta - 1) / alpha) ^ (1 / (alpha - 1))
        ' 刻みの幅
        dK = 2 * kss / 100

        '--- 初期値の設定（産出量をすべて消費）
        For j = 1 To 100
            kGrid(j) = j * dK
            cFunc(j) = kGrid(j) ^ alpha
        Next

        '--- 消費関数の反復計算
        t = 0
        Do Until t > 100
            For j = 10 To 90
                ' Capital does not depreciate: output k^alpha is added and consumption removed.
                kNext = kGrid(j) + kGrid(j) ^ alpha - cFunc(j) '次期の資本ストック
                pos = kNext / dK
                lo = Int(pos)
                hi = lo + 1
                ' pos indexes the grid directly because kGrid(j) = j*dK.
                cInterp = cFunc(lo) + (pos - lo) * (cFunc(hi) - cFunc(lo)) '線形補間
                mpk = alpha * kNext ^ (alpha - 1) '資本の限界生産力
                ' The new rule is next period's interpolated consumption divided by beta*(1+mpk).
                cNew(j) = cInterp / (beta * (1 + mpk)) 'オイラー方程式
            Next
            dist = 0
            For j = 10 To 90
                dist = dist + (cFunc(j) - cNew(j)) ^ 2
            Next
            ' Setting t to 1000 ends the loop after this pass; otherwise it stops after 101
            ' passes.
            If dist < 0.001 Then t = 1000 '収束
            For j = 10 To 90
                cFunc(j) = cNew(j)
            Next
            t = t + 1
        Loop

        '--- 資本と消費の経路
        Dim kPath(0 To 100), cPath(0 To 100) As Single
        ' The path starts at 0.8*kss, below the steady state.
        kPath(0) = kGrid(40)
        For t = 0 To 99
            pos = kPath(t) / dK
            lo = Int(pos)
            hi = lo + 1
            cPath(t) = cFunc(lo) + (pos - lo) * (cFunc(hi) - cFunc(lo)) '1人あたり消費
            kPath(t + 1) = kPath(t) + kPath(t) ^ alpha - cPath(t) '資本ストック（累積量）
        Next

        Dim cMin, cMax, x1, x2, y1, y2 As Single

        cMin = cPath(0)
        cMax = cPath(0)
        For t = 1 To 99
            If (cPath(t) < cMin) Then cMin = cPath(t) '消費の最小値
            If (cPath(t) > cMax) Then cMax = cPath(t)
        Next
        Dim g1 As Graphics = PictureBox1.CreateGraphics()
        For t = 0 To 98
            x1 = 3 * t
            x2 = 3 * (t + 1)
            ' Rescales consumption so cMin sits at y=100 and cMax at y=0.
            y1 = 100 - 100 * (cPath(t) - cMin) / (cMax - cMin)
            y2 = 100 - 100 * (cPath(t + 1) - cMin) / (cMax - cMin)
            g1.DrawLine(Pens.Red, x1, y1, x2, y2)
        Next
        g1.DrawLine(Pens.Black, 0, 100, 300, 100)
        g1.DrawLine(Pens.Black, 0, 0, 0, 200)
        g1.Dispose()

    End Sub

End Class
