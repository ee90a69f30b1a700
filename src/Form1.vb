Option Explicit On 

Imports System.Drawing
Imports System.Windows.Forms


Public Class Form1
    'マルコフ連鎖の計算
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Single counters index these arrays; without Option Strict they convert to integer
        ' indexes.
        Dim gc(100), g(11, 101), gnew(11, 101), prp(11) As Single
        Dim beta, alfa As Single
        Dim mpk, highcap, capdelta As Single
        Dim cap1, cap2, rn, rn1, cp, c1, cmin, rhs, sai As Single
        Dim x1, x2, y1, y2 As Single
        Dim canvas As Graphics
        Dim pa, ca, pq, count, cpc, prun1, prun2, uu, j As Single


        '-----確率(共通)------------------96%,97%......105%
        For pa = 1 To 10
            ' prp(0) stays zero and is never drawn as a shock.
            prp(pa) = 0.95 + 0.01 * pa
        Next pa

        '-------------系数と刻み幅-------------------------
        'capmax=((1/beta-1)/alfa)^(1/(alfa-1))
        'delta=2*capmax/100
        beta = 0.95
        alfa = 0.33
        ' highcap is the capital where alfa*k^(alfa-1) equals 1/beta-1, about 15.5 here. That
        ' makes capdelta about 0.31, and the grid ends at twice highcap.
        highcap = Math.Pow((1 / beta - 1) / alfa, 1 / (alfa - 1))
        capdelta = 2 * highcap / 100

        '-----資本ストックのグリッド-----
        For ca = 1 To 100
            gc(ca) = ca * capdelta
        Next ca

        '-------------生産量とグリッド--------------------------------
        '生産量は確率変数に依存
        '--------------------
        '確率が低く資本が少ない→生産量が低い
        '資本量を追加→ゆっくり生産量は増加
        '確率が増え資本が少ない→急激に生産量が増加
        '--------------------
        'g(x,y)が含意するもの。ある資本数kのときある確率のもと実現する生産量
        '上記は0<k<2kmax/100だが全ての資本数においてもちろん成立
        'マルコフ確率を仮れば、kmaxを無限に大きくしても、1位の結果は変わらない
        '故にkの範囲が0<k<2krrax/100のもとでしか定義されていない段階において、
        '（1)0<k<2kmax/100において各資本数に対応する生産量
        '（2)kmaxを上回ったら、kmaxとkmin(=0)の結果から線形補間で生産量を推計する。
        '（3)同時に、確率（s)も上下４ｚ間で線形し生産量を求める。よって４点（２通りのキ数）が必要となる
        '（4）最後はマルコフ確率に基づき平均と分散を求める。そのとき10通りの器数での結果を相殺している
        '補足　資本（量）と生産量は一対一で関連付く　あくまで確率量の組み合わせによる器数を考察している。
        '---------------------------------------
        '-----------生産量のグリッド--------------
        For cap2 = 1 To 100
            For pq = 1 To 10
                ' The starting guess consumes all output, so on the first pass cap1 equals the
                ' current capital.
                g(pq, cap2) = prp(pq) * (gc(cap2) ^ alfa)
            Next pq
        Next cap2

        '----------------------------------------------
        '　計算　オイラー方程式　　u'(c(p1))=b(p2)*u'(c(p3+p4)*{1+f'(k(p3+p1))- d(p5)}
        '　　　　　　　　　　　　　　　　　　p2=period t   p3=period t+1  p4=consumptiom p1=capip5=depreciation
        '　　　　　　　　　　　　　　　　　　$ =prof sub. p1=t+1 p2=t     k(p1)=capital  f'=deltatrend
        '---------------------------------------------

        '------------点推計をせずともグリッドから値をもってくる場合------
        ' c=k(i)+prob(s)*k(1)^alfa-g(s,k(i))
        '--------------------------

        '--------------消費量の計算---------------
        '　　　　　 プロセス　　　　　　
        '　　　繰り返し法　　　
        '　　　初期設定：資本数、仮の消費量（=生産量）
        '　　　　↓
        '　　　仮の消費量、資本数より次の期の資本数を計算　　←↑
        '　　　線形補間によりその資本数から次の消費量を推計
        '　　　　↓
        '　　　次の消費量から消費の限界効用を計算し、上のオイラー方程式の左辺を計算
        '　　　仮の効用を計算し、上のオイラー方程式の右辺を計算
        '　　　上記の差が所定の範囲内に収束しているかどうか
        '　　　　↓Yes　収束している場合
        '　　　終了
        '---------------- 計算開始-------------
        For count = 0 To 100                ' 収束するまで以下の処理
            ' Only grid points 10 to 90 are updated. Points below 10 and above 90 keep the
            ' starting guess c = output, and the interpolation still reads them.
            For cpc = 10 To 90                '　資本数10から90
                For prun1 = 1 To 10         '　資本数／生産量
                    rhs = 0             'オイラー方程式の右辺の計算
                    For prun2 = 1 To 10     ' s' 次を0 10
                        cap1 = gc(cpc) + prp(prun1) * (gc(cpc) ^ alfa) - g(prun1, cpc)  'k(t+1)=k(t)+g(s,k)-c
                        ' cap1 must be positive, or the negative power gives infinity or NaN.
                        mpk = prp(prun2) * alfa * (cap1 ^ (alfa - 1))     'f'(k(t+1)) under the next shock
                        rn = cap1 / capdelta                                'k(t+1)^_
                        '-----線形補間-----
                        rn1 = Int(rn)       'k(t+1)^- kaifu
                        cp = rn1 + 1    'k(t+1)^+ kaifu
                        ' rn1 must stay from 0 to 100 so cp stays within g's upper bound of 101.
                        ' Columns 0 and 101 are never set and read as zero.
                        c1 = g(prun2, rn1) + (rn - rn1) * (g(prun2, cp) - g(prun2, rn1))
                        'c1の説明 (1)K(t+1)=Kt+g(s,k)-ct より　（逆にいうとt期の消費Cは t=kt+g(s,kt)-kt+1)
                        '　　　 (2)器数が10期、100通りあるので
                        '　　　 (3)10通り分を(delta分)で推計。
                        '-------------
                        rhs = rhs + beta * (1 + mpk) / c1    'オイラー方程式の右辺の合計  s'の次
                    Next prun2
                    ' Each of the 10 shocks gets the same weight 1/10.
                    rhs = rhs / 10   'オイラー方程式の右辺の平均　s'の次は ○について10通りな
                    ' With u'(c)=1/c, the Euler equation 1/c = E[beta*(1+f')/c'] gives c as the
                    ' reciprocal of the averaged right side.
                    gnew(prun1, cpc) = 1 / rhs 'オイラー方程式の平均　総資本数×生産物の確率　の逆数
                Next prun1
            Next cpc

            '----效用---
            '第一項=95% 96% --------が一生分
            '第二項　∑効用×確率s
            '--------効用関数はｃがあればよい。効用関数は総生産量と確率で決まる。--------
            '第三項　21年後の効用 95変化 10通り

            'ｓが変わると分散が生み出される

            sai = 0
            For cpc = 10 To 90
                For prun1 = 1 To 10
                    sai = sai + (g(prun1, cpc) - gnew(prun1, cpc)) ^ 2
                Next prun1
            Next cpc

            ' The copy comes after sai, so the change is measured against the old policy. It also
            ' comes after all of gnew is built, so every point in a pass reads the same old g.
            For cpc = 10 To 90
                For prun1 = 1 To 10
                    g(prun1, cpc) = gnew(prun1, cpc)
                Next prun1
            Next cpc

            ' Setting count to 1000 ends the For loop at its next step. Without convergence the
            ' loop stops after 101 passes and keeps the last policy.
            If sai < 0.00001 Then count = 1000

        Next count


        '-------------------------------------------------------------
        '-----------------------------------------
        '（2)With the obtained policy functions it is now possible to simulate the behaviour of
        '   the economy
        '   Assuming that c(K1)=g(s,K1),an initial value for the capital stock we can generate a
        ' sequence of states s and capital stocks ki by taking random draws from th interval(0,1)
        '   and using the relationship :
        '   ki=s(i-1)*kiex(alfa)+k(i-1)-c(i-1)     -------------------------------１
        '   ci=g(si,k)+c(si,ki)/delta*(g(s(i+1),s,ki*)-g(ajk))     ----------２
        '                          delta=(2*highcap)/1000
        '                          gc(k)=delta*k 
        '                          ki=gc(p)+del*(gc(p+1)-gc(p)-------------------------------３
        '                          \delta=del*p \delta=r*del \delta-p*del=del*(r-p)
        '   Ci = g(si,ki)+c(si,ki)/del*(g(s(i+1),si,ki*)-g(si,Ki))
        '-----------------------------

        Dim ki(100), c(100), cx As Single


        ' The simulation starts at grid point 40, about 12.4.
        ki(0) = gc(40)
        '------------１及び逐次の計算-----------------
        '初期値による計算
        '-----------２による計算----------
        '初期値
        '乱数（s)のランダム化
        '資本数を0−1000はセット
        '１より求めた資本数を資本グリッド法によりｊの範囲からｊcを求める
        '２による計算
        '3にて求めたｊｃと乱数からｃを求める
        For uu = 0 To 99
            Randomize()
            ' Rnd is in [0,1), so j is 1 to 10 with equal chance, matching the 1/10 weights of the
            ' solver.
            j = Int(10 * Rnd()) + 1
            rn = ki(uu) / capdelta
            rn1 = Int(rn)
            cp = rn1 + 1
            c(uu) = g(j, rn1) + (rn - rn1) * (g(j, cp) - g(j, rn1))

            ' Same capital rule as in the solver.
            ki(uu + 1) = ki(uu) + prp(j) * (ki(uu) ^ alfa) - c(uu)
        Next uu

        ' cmin holds the smallest consumption and cx the largest; both are used for scaling.
        cmin = c(0)    '----------最大距離----最小距離----------
        cx = c(0)
        For uu = 1 To 99
            If c(uu) < cmin Then
                cmin = c(uu)
            End If
            If c(uu) > cx Then
                cx = c(uu)
            End If

        Next uu

        '-----作図----
        canvas = PictureBox1.CreateGraphics()
        For uu = 0 To 98
            x1 = 3 * uu
            x2 = 3 * (uu + 1)
            ' Maps the smallest c to y=100 and the largest to y=0. This needs cx greater than
            ' cmin.
            y1 = 100 - 100 * (c(uu) - cmin) / (cx - cmin)   '3行目 傾き 位置
            y2 = 100 - 100 * (c(uu + 1) - cmin) / (cx - cmin)
            canvas.DrawLine(System.Drawing.Pens.Red, x1, y1, x2, y2)
        Next uu
        canvas.DrawLine(System.Drawing.Pens.Black, 0, 100, 300, 100)  '横
        canvas.DrawLine(System.Drawing.Pens.Black, 0, 0, 0, 200)  '縦
        canvas.Dispose()

    End Sub

End Class
