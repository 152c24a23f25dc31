' Reads a space-truss model from a data file, solves it for node displacements by the stiffness
' method, and shows the members coloured by axial stress with load arrows, supports, an axis triad
' and an exaggerated deformed shape. Loading fills the shared node, member, support and load
' arrays and calls elmdraw. Running the analysis must call band, maketk, bound and bandmatrix in
' that order; output1 then writes the report and fills sigma, and deform and hanrei draw the
' result and its legend. Each drawing pass leaves node pixel positions in the xxgr/yygr arrays,
' and the pan, zoom, rotate and label handlers redraw from those arrays instead of projecting
' again. Load arrows and the axis triad are stored as extra nodes and members placed after the
' model's own.
Imports System.Drawing.Drawing2D

Public Class Form1
    ''' <summary>
    ''' Bounds every per-node and per-member array. The model's np nodes, nf load-arrow tips and
    ''' four axis points must all fit, and so must ne members plus nf arrows plus three axis lines.
    ''' </summary>
    Const mxnd As Integer = 1000 '節点数
    Const mxnd3 As Integer = mxnd * 3 '自由度×節点数
    ''' <summary>
    ''' 1000 / 3 gives 333.33. band rejects any half-bandwidth above this, and tk has mxnd columns,
    ''' so an accepted band always fits in tk.
    ''' </summary>
    Const ibhmx As Double = mxnd / 3    'バンドの幅最大値
    Dim xx(mxnd) As Single  'x座標
    Dim yy(mxnd) As Single  'y座標
    Dim zz(mxnd) As Single  'z座標
    Dim xx1(mxnd) As Single  'x座標
    Dim yy1(mxnd) As Single  'y座標
    Dim zz1(mxnd) As Single  'z座標
    ''' <summary>
    ''' Band storage of the symmetric global matrix: the row is the global DOF and the column is the
    ''' offset from the diagonal plus one, so K(4,6) sits at tk(4,3). Only the diagonal and the
    ''' upper side are kept.
    ''' </summary>
    Dim tk(mxnd3, mxnd) As Single   '剛性マトリックス
    ''' <summary>
    ''' DOF numbering for node n: 3n-2 is x, 3n-1 is y, 3n is z. maketk zeroes it, bandmatrix fills
    ''' it, and output1, deform and the rotate view read it.
    ''' </summary>
    Dim tu(mxnd3) As Single '変位
    ''' <summary>
    ''' Starts as the file loads, gains self-weight in maketk, is rewritten by bound and consumed
    ''' during elimination, so tf0 keeps the file values for the report and the arrows.
    ''' </summary>
    Dim tf(mxnd3) As Single '荷重
    Dim tf0(mxnd3) As Single    'もとの荷重
    Dim fxyzno(mxnd) As Integer   '荷重を与える節点
    Dim ifixno(mxnd) As Integer   '拘束条件を与える節点
    ''' <summary>
    ''' bound treats only the value 1 as a prescribed displacement. output1 lists a node whenever
    ''' any of its flags is nonzero.
    ''' </summary>
    Dim ifix(mxnd3) As Integer    '節点の自由度：0--自由、1--指定
    ''' <summary>
    ''' Entries ne+1..ne+nf are load arrows running from the loaded node to its tip point, and
    ''' ne+nf+1..ne+nf+3 are the axis lines, both written by elmdraw.
    ''' </summary>
    Dim ii(mxnd) As Integer '要素の始点節点
    Dim jj(mxnd) As Integer '要素の終点節点
    Dim tu0(mxnd3) As Single    '指定変位（maketk が tu を消すので bound はここから読む）
    ''' <summary>
    ''' Axial stress per member, written by output1 and classified by deform.
    ''' </summary>
    Dim sigma(mxnd) As Single   '応力
    ''' <summary>
    ''' Stress class 1..cntno of each member, used as an index into colorpen by every redraw.
    ''' </summary>
    Dim sigmacolor(mxnd) As Integer  'カラーマップ 
    Dim ee(mxnd) As Single  'ヤング率
    Dim aa(mxnd) As Single  '断面積

    Dim np As Integer        '節点数
    Dim ne As Integer        '要素数
    Dim nb As Integer        '拘束節点数
    Dim nf As Integer        '荷重負荷節点数
    Dim n3 As Integer          '全 自由度
    Dim ibh As Integer       '  帯幅
    ''' <summary>
    ''' Larger of the projected width and height from scaleset. Arrow length, support size, axis
    ''' length and the deformation scale are all fractions of it.
    ''' </summary>
    Dim dxy As Single   '  二次元長さ   
    ''' <summary>
    ''' Pixel = scale * projected coordinate + offset. scaleset makes sy negative so that a larger
    ''' model coordinate is drawn higher on screen.
    ''' </summary>
    Dim sx As Single
    Dim sy As Single
    Dim xoff As Single
    Dim yoff As Single
    ''' <summary>
    ''' Viewing-direction sines and cosines shared by elmdraw, deform and the projection of load
    ''' tips.
    ''' </summary>
    Dim sth As Single '２次元変換での sinθ   
    Dim cth As Single  '２次元変換でのcosθ   
    Dim sfi As Single  '２次元変換でのsinφ   
    Dim cfi As Single '２次元変換でのcosφ  
    ''' <summary>
    ''' Viewpoint. elmdraw sets all three far away, which fixes an isometric direction.
    ''' </summary>
    Dim six As Single '  3点目視点座標x 3次元用 
    Dim siy As Single '  3点目視点座標y 3次元用
    Dim siz As Single '  3点目視点座標z　3次元用
    ''' <summary>
    ''' Centroid of nodes 1..np from inputdata, subtracted before projecting so the view is centred
    ''' on the model.
    ''' </summary>
    Dim tmx As Single
    Dim tmy As Single
    Dim tmz As Single
    ''' <summary>
    ''' Projected horizontal and vertical coordinates. Indices above np hold load-arrow tips.
    ''' </summary>
    Dim yp(mxnd) As Single   '  x’ 二次元座標yo変形x軸ベクトル
    Dim zp(mxnd) As Single   '  y’ 二次元座標及び変形y軸ベクトル
    Dim fname    ' 読み込みファイル名
    Dim name0 As String


    Dim xmax As Single
    Dim ymax As Single
    Dim xmin As Single
    Dim ymin As Single
    Dim picwidth As Integer
    ''' <summary>
    ''' Deformation magnification chosen by deform and reused by the rotate view.
    ''' </summary>
    Dim bai As Integer
    ''' <summary>
    ''' Also holds the arrow angle during redraws, so it does not keep a view angle between events.
    ''' </summary>
    Dim theta As Single
    Dim phai As Single
    Dim sigmamax As Single  '最大応力
    Dim sigmamin As Single  '最小応力
    Dim deltasigma As Single    'デルタ応力
    Dim stressmax As Single
    Dim stressmaxabs As Single
    Dim stressmaxelm As Integer
    ''' <summary>
    ''' Number of stress classes, set in inputdata. The colour ramp fills entries 1..cntno only.
    ''' </summary>
    Public cntno As Integer
    Public colorpen(101)   '要素の色
    Public colormap(101)    '          色図
    Dim analysisflag As Boolean 'true;解析終了  False;初期データ読込のみ
    Dim nodeflag As Boolean 'trueなら節点番号を描く
    Dim elmflag As Boolean 'elmflag=trueなら要素番号を描く
    Dim magnifyflag As Boolean  ' 拡大縮小スイッチ
    Dim moveflag As Boolean ' 移動スイッチ
    Dim rotateflag As Boolean ' 回転スイッチ
    Dim drawflag As Boolean 'マウスドラッグスイッチ
    ''' <summary>
    ''' Committed pixel positions of undeformed nodes, load tips and axis points, the base of every
    ''' pan, zoom and label redraw.
    ''' </summary>
    Dim xxgr0(mxnd) As Single ' 表示用x座標
    Dim yygr0(mxnd) As Single '   表示用y座標

    ''' <summary>
    ''' Working positions written while dragging or zooming. MouseUp copies them back into xxgr0
    ''' when moving is on.
    ''' </summary>
    Dim xxgr1(mxnd) As Single ' 表示用x座標スクロール後
    Dim yygr1(mxnd) As Single '   表示用y座標

    ''' <summary>
    ''' Positions as first drawn by elmdraw. The zoom handler compares against them to stop
    ''' shrinking.
    ''' </summary>
    Dim xxgr00(mxnd) As Single ' 表示用x座標マウスドラック時
    Dim yygr00(mxnd) As Single '   表示用y座標

    ''' <summary>
    ''' Pixel positions of deformed nodes. deform and the rotate view set them; pan and zoom shift
    ''' them.
    ''' </summary>
    Dim xxgrn0(mxnd) As Single ' 表示用x座標
    Dim yygrn0(mxnd) As Single '   表示用y座標

    Dim xxgrn1(mxnd) As Single ' 表示用x座標スクロール後
    Dim yygrn1(mxnd) As Single '   表示用y座標

    ''' <summary>
    ''' Drag vector = current mouse point minus ptstart. Pan offsets the committed positions by it.
    ''' </summary>
    Dim ptstart As Point    ' マウスドラック開始点
    Dim ptend As Point      ' マウスドラック終点
    Dim myfont1 As Font = New Font("Century", 10.0)
    Dim myfont2 As Font = New Font("Century", 9.0)
    Dim myfont3 As Font = New Font("Century", 8.0)
    Dim penload As Pen = New Pen(Color.Black, 3.0)      '　荷重用ペン　
    Dim penzahyou As Pen = New Pen(Color.Red, 1.5)      '　座標軸用ペン　
    Dim pendeform As Pen = New Pen(Color.Black, 1.5)    '　変形後形状用ペン
    ''' <summary>
    ''' bmp and g are replaced by each full redraw; hanrei puts its own bitmap into bmp and draws
    ''' through g2.
    ''' </summary>
    Dim bmp As Bitmap
    Dim g As Graphics
    Dim g2 As Graphics


    '*************************************************************************************************************
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        解析AToolStripMenuItem.Enabled = False      '　メニュー”解析”を使用禁止に
        編集EToolStripMenuItem.Enabled = False     '　メニュー”編集”を使用禁止に
        ' maketk multiplies density by member volume and by this entry's number to get member
        ' weight.
        ComboBox1.Text = ComboBox1.Items(0)
        ' Run, copy, pan/zoom and rotate become usable only after a model is loaded or analysed.
        ToolStripButton3.Enabled = False            '   ツールバーの実行を禁止に
        ToolStripButton4.Enabled = False
        ToolStripButton6.Enabled = False
        ToolStripButton7.Enabled = False
    End Sub


    Private Sub 読み込みRToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 読み込みRToolStripMenuItem.Click, ToolStripButton2.Click
        inputdata()
        ' The deformed shape is drawn with this dotted pen by deform, deform1 and the pan, zoom
        ' and rotate redraws.
        pendeform.DashStyle = Drawing2D.DashStyle.Dot   'ダッシュスタイル；Dot

    End Sub


    ''' <summary>
    ''' Reads values in a fixed order: the four counts, then np node records (number x y z), ne
    ''' member records (number, end nodes, Young's modulus, area), nb support records, nf load
    ''' records, and finally a title line. Node and member records must be numbered 1, 2, 3… in
    ''' order; any other number shows a message and halts at Stop. Afterwards it computes the
    ''' centroid, draws the model and builds the colour ramp.
    ''' </summary>
    Public Sub inputdata()
        Dim node As Integer '拘束・荷重の節点番号
        Dim fx As Single, fy As Single, fz As Single '荷重
        Dim no As Integer '節点番号 
        Dim px As Single, py As Single, pz As Single, u As Single, v As Single, w As Single
        Dim cntf As Integer
        OpenFileDialog1.Filter = "データファイル(*.da)|*.da*"
        'dialogを表示する
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

            fname = OpenFileDialog1.FileName

            'オープンするファイル名
            FileOpen(1, fname, OpenMode.Input)
            ' File number 1 is also used by output1, so Finally must close it even when a read
            ' fails partway.
            Try
                Input(1, np)   '  総節点数　
                Input(1, ne)   '  要素数 　　
                Input(1, nb)   '  拘束節点数　　
                Input(1, nf)   '  荷重数　　   
                ' Three translational DOFs per node, so node n owns DOFs 3n-2..3n.
                n3 = 3 * np     '  自由度
                ' Clears the values of a previously loaded model up to the new DOF count, so that
                ' supports and loads absent from this file count as free and zero.
                For cntf = 1 To n3      '  変位・荷重初期化
                    ifix(cntf) = 0
                    tu(cntf) = 0.0
                    tu0(cntf) = 0.0
                    tf(cntf) = 0.0
                    tf0(cntf) = 0.0
                    ifix(cntf) = 0
                Next cntf
                For cntf = 1 To np      '  節点ごとの初期化
                    ifixno(cntf) = 0
                    xx(cntf) = 0.0
                    yy(cntf) = 0.0
                Next cntf

                For cntf = 1 To np   '  節点データ取り込み        
                    Input(1, no)
                    Input(1, px)
                    Input(1, py)
                    Input(1, pz)
                    ' The record number must equal its position, so node 2 must be the second node
                    ' record.
                    If no <> cntf Then
                        MessageBox.Show("節点データエラー  節点No= " & no)
                        Stop

                    End If
                    xx(no) = px
                    yy(no) = py
                    zz(no) = pz
                Next cntf

                ' Each member's end nodes, modulus and area are read straight into slot cntf.
                For cntf = 1 To ne   '   要素データ取り込み       
                    Input(1, no)
                    Input(1, ii(cntf))
                    Input(1, jj(cntf))
                    Input(1, ee(cntf))
                    Input(1, aa(cntf))
                    If no <> cntf Then
                        MessageBox.Show("要素データエラー  要素No= " & no)
                        Stop

                    End If
                Next cntf

                ' Record layout: node, then for x, y and z in turn a flag followed by the
                ' prescribed displacement. "3 1 0 1 0 0 0" fixes node 3 at zero in x and y and
                ' leaves z free.
                For cntf = 1 To nb   '   拘束データと取り込み      
                    Input(1, node)
                    Input(1, u)
                    Input(1, px)
                    Input(1, v)
                    Input(1, py)
                    Input(1, w)
                    Input(1, pz)

                    ' The flag is read into a Single and converted to Integer on assignment.
                    ifix(3 * node - 2) = u
                    tu(3 * node - 2) = px
                    ifix(3 * node - 1) = v
                    tu(3 * node - 1) = py
                    ifix(3 * node) = w
                    tu(3 * node) = pz

                    ' maketk zeroes tu before assembly, so bound reads prescribed values from this
                    ' copy.
                    tu0(3 * node - 2) = tu(3 * node - 2)   ' bound 用
                    tu0(3 * node - 1) = tu(3 * node - 1)
                    tu0(3 * node) = tu(3 * node)
                    ' List of supported nodes in file order, used only to draw the support
                    ' triangles.
                    ifixno(cntf) = node

                Next cntf

                ' A node named in two load records keeps the later record's values in tf and tf0.
                For cntf = 1 To nf     '  荷重データ取り込み      
                    Input(1, node)
                    Input(1, fx)
                    Input(1, fy)
                    Input(1, fz)

                    tf(3 * node - 2) = fx
                    tf0(3 * node - 2) = fx    '  表示用
                    tf(3 * node - 1) = fy
                    tf0(3 * node - 1) = fy
                    tf(3 * node) = fz
                    tf0(3 * node) = fz
                    ' The list of loaded nodes drives arrow drawing; elmdraw gives arrow cntf
                    ' member ne+cntf and tip node np+cntf.
                    fxyzno(cntf) = node

                Next cntf
                'ファイル名読み込み
                Input(1, name0)
            Finally
                FileClose(1)
            End Try
            'モデルの重心計算
            Dim x0 As Single
            Dim y0 As Single
            Dim z0 As Single
            x0 = 0.0
            y0 = 0.0
            z0 = 0.0

            ' Plain average of node coordinates. elmdraw and deform subtract it before projecting.
            For cntf = 1 To np
                x0 = x0 + xx(cntf)
                y0 = y0 + yy(cntf)
                z0 = z0 + zz(cntf)
            Next cntf
            tmx = x0 / np
            tmy = y0 / np
            tmz = z0 / np

            '要素形状描画
            elmdraw()

            解析AToolStripMenuItem.Enabled = True         '　メニュー”解析”　ー＞使用可
            ' The ramp below needs cntno divisible by 4.
            cntno = 20      '　応力分割数
            analysisflag = False

            ' With cntno = 20, dcno = 5 and dca = CInt(256 / 5) = 51, so each quarter steps a
            ' channel 0, 51, 102, 153, 204.
            Dim dcno As Integer = cntno / 4.0
            Dim dca As Integer = 256.0 / dcno

            ' Four five-step ramps: classes 1–5 run blue towards cyan, 6–10 cyan towards green,
            ' 11–15 green towards yellow, and 16–20 yellow towards red, so class 1 is the lowest
            ' stress and class 20 the highest.
            For cntf = 1 To dcno    ' 応力カラーマップ設定
                colormap(cntf) = New SolidBrush(Color.FromArgb(255, 0, (cntf - 1) * dca, 255))
                colorpen(cntf) = New Pen(Color.FromArgb(255, 0, (cntf - 1) * dca, 255), 3)

                colormap(cntf + dcno) = New SolidBrush(Color.FromArgb(255, 0, 255, 255 - (cntf - 1) * dca))
                colorpen(cntf + dcno) = New Pen(Color.FromArgb(255, 0, 255, 255 - (cntf - 1) * dca), 3)
                colormap(cntf + 2 * dcno) = New SolidBrush(Color.FromArgb(255, (cntf - 1) * dca, 255, 0))
                colorpen(cntf + 2 * dcno) = New Pen(Color.FromArgb(255, (cntf - 1) * dca, 255, 0), 3)
                colormap(cntf + 3 * dcno) = New SolidBrush(Color.FromArgb(255, 255, 255 - (cntf - 1) * dca, 0))
                colorpen(cntf + 3 * dcno) = New Pen(Color.FromArgb(255, 255, 255 - (cntf - 1) * dca, 0), 3)
            Next cntf

            ' A new model starts with no pan, zoom or rotate mode active.
            magnifyflag = False
            moveflag = False
            rotateflag = False
            analysisflag = True
            ' Running the analysis becomes possible. Rotate stays off until a result exists.
            ToolStripButton3.Enabled = True
            ToolStripButton6.Enabled = False
            ToolStripButton7.Enabled = False
            編集EToolStripMenuItem.Enabled = False     '　表示は新しいモデルの解析後に

        End If

    End Sub
    '*******************************************************************************************************
    Private Sub maketk()
        ' Assembles each member's stiffness into the band matrix tk and, when self-weight is
        ' ticked, adds half of each member's weight to its two end nodes. ibh must already be set
        ' by band.
        Dim dx As Single, dy As Single, dz As Single, el As Single, ex As Single
        Dim kk(6, 6) As Single
        Dim m As Integer
        Dim jx(6) As Integer, cos(6) As Single
        Dim iel As Integer
        Dim i As Integer, j As Integer, i1 As Integer, j1 As Integer
        Dim irow As Integer, icol As Integer
        '  'スーフォームベクトル[ｋ]と荷重変換ベクトルの設定  。
        For i = 1 To n3
            ' Clears the band columns 1..ibh of every row and all displacements before assembling.
            For j = 1 To ibh
                tk(i, j) = 0.0
            Next j
            tu(i) = 0.0
        Next i

        ' Each member's contribution is added, so two members between the same nodes sum their
        ' stiffnesses.
        For iel = 1 To ne
            i = ii(iel)
            j = jj(iel)
            dx = xx(j) - xx(i)
            dy = yy(j) - yy(i)
            dz = zz(j) - zz(i)

            el = Math.Sqrt(dx ^ 2 + dy ^ 2 + dz ^ 2)             '  要素長さ
            ex = (ee(iel) * aa(iel)) / el                      ' 　E*A/el
            ' kk = EA/L · c·cᵀ with c = (l, m, n, -l, -m, -n). For a member along x, c =
            ' (1,0,0,-1,0,0), giving kk(1,1) = kk(4,4) = EA/L and kk(1,4) = kk(4,1) = -EA/L, with
            ' every other entry zero.
            cos(1) = dx / el                               '  形状ベクトル
            cos(2) = dy / el
            cos(3) = dz / el
            cos(4) = -cos(1)
            cos(5) = -cos(2)
            cos(6) = -cos(3)

            For i1 = 1 To 6
                For j1 = 1 To 6
                    kk(i1, j1) = cos(i1) * cos(j1) * ex             '  要素剛性ベクトル
                Next j1
            Next i1

            ' Maps local DOFs 1..6 to the global x, y, z DOFs of end i and then end j.
            jx(1) = 3 * i - 2
            jx(2) = 3 * i - 1
            jx(3) = 3 * i
            jx(4) = 3 * j - 2
            jx(5) = 3 * j - 1
            jx(6) = 3 * j

            For i1 = 1 To 6
                irow = jx(i1)
                For j1 = 1 To 6
                    icol = jx(j1)
                    ' m is the column offset within row irow. m < 1 is the lower triangle, which
                    ' is skipped because the matrix is symmetric. For i = 2, j = 5: irow = 4, icol
                    ' = 15, m = 12, which equals the ibh band gives for a node gap of 3.
                    m = icol - (irow - 1)
                    If m >= 1 Then tk(irow, m) = tk(irow, m) + kk(i1, j1)       '   [k]->[K]
                Next j1
            Next i1
            ' Weight = density × area × length × ComboBox factor, with half taken off the z load
            ' of each end. Density 2, area 3, length 5 and factor 9.8 give 294, so each end gets
            ' -147.
            If CheckBox1.Checked Then
                Dim rho As Single
                rho = Val(TextBox1.Text)
                Dim weight As Single
                weight = rho * aa(iel) * el * Val(ComboBox1.Text)
                tf(3 * i) = tf(3 * i) - weight / 2.0
                tf(3 * j) = tf(3 * j) - weight / 2.0

            End If
        Next iel
    End Sub
    '**************************************************************************************************************
    Private Sub band()    'ibh供給
        Dim iwid As Integer
        Dim i As Integer
        Dim j As Integer
        Dim iel As Integer

        iwid = 0
        Dim nex As Integer
        For iel = 1 To ne

            i = ii(iel)
            j = jj(iel)
            Dim jmin As Integer
            Dim jmax As Integer
            Dim idif As Integer

            jmin = i
            If j < jmin Then jmin = j
            jmax = i
            If j > jmax Then jmax = j
            idif = jmax - jmin
            ' Uses >= so nex records the last member having the widest gap.
            If idif >= iwid Then
                iwid = idif
                nex = iel
            End If

        Next iel
        ibh = 3 * (iwid + 1)

        If ibh > ibhmx Then
            MsgBox(" バンド 幅 (< 1000) ERROR!!  IBH= " & ibh)
            Stop
        End If

    End Sub
    '****************************************************************************************************
    Sub bound()   '  composite call 　５４０－５５０
        ' Imposes each prescribed displacement c on the band system. Every coupling term times c
        ' moves to the right side and is then zeroed, and the DOF's own equation becomes 1 · u =
        ' c. Coupling columns are zeroed on both sides, so the matrix stays symmetric and the
        ' elimination can keep using upper storage only. It must run after maketk, because maketk
        ' clears tk and the loads, and before bandmatrix.
        Dim ibh0 As Integer
        Dim i As Integer, j As Integer, id As Integer
        Dim c As Single

        ' Offsets 1..ibh-1 cover every nonzero neighbour of a DOF inside the band.
        ibh0 = ibh - 1

        For i = 1 To n3
            ' Only flag 1 is prescribed. Any other value leaves the DOF free.
            If ifix(i) = 1 Then
                c = tu0(i)

                ' Example with c = 0.01 and K(2,4) = 500 for fixed DOF 4: at j = 2, tf(2) falls by
                ' 5 and tk(2,3) becomes 0.
                For j = 1 To ibh0
                    id = i - j
                    If id >= 1 Then
                        ' Column j+1 of row i-j holds K(i-j, i), the coupling of an earlier DOF to
                        ' this one.
                        tf(id) = tf(id) - tk(id, j + 1) * c
                        tk(id, j + 1) = 0.0
                    End If
                    id = i + j
                    If id <= n3 Then
                        ' Column j+1 of row i holds K(i, i+j), and by symmetry it is also the
                        ' coupling of the later DOF i+j to this one.
                        tf(id) = tf(id) - tk(i, j + 1) * c
                        tk(i, j + 1) = 0.0
                    End If
                Next j

                ' Unit diagonal with right side c makes the solver return exactly the prescribed
                ' value for this DOF.
                tk(i, 1) = 1.0
                tf(i) = c

            End If
        Next i
    End Sub
    ''' <summary>
    ''' Solves the banded symmetric system in place by Gaussian elimination without pivoting,
    ''' followed by back substitution, and leaves displacements in tu while destroying tk and tf. A
    ''' zero pivot, as in a structure free to move, is a Single division by zero, which yields
    ''' infinities or NaN instead of an exception.
    ''' </summary>
    Sub bandmatrix()
        Dim i As Integer, j As Integer, j1 As Integer, i1 As Integer, i2 As Integer, t As Single
        ' Copy of the pivot row before it is normalised; the updates below need its unscaled
        ' entries. ibh never exceeds 333, which is below this size.
        Dim tc(mxnd) As Single


        ' Row n3 has no rows below it, so it is not normalised here and is divided during back
        ' substitution.
        For i = 1 To (n3 - 1)

            ' Normalising the pivot row makes its diagonal effectively 1, which back substitution
            ' relies on.
            tf(i) = tf(i) / tk(i, 1)
            For j = 2 To ibh
                tc(j) = tk(i, j)
                tk(i, j) = tk(i, j) / tk(i, 1)
            Next j

            ' Only rows within the band below the pivot row have a nonzero entry in the pivot
            ' column.
            For j = (i + 1) To (ibh + i - 1)
                ' j1 is the column of row i that holds K(i, j), which by symmetry is also the
                ' multiplier for row j.
                j1 = (j - i) + 1
                If (j <= n3) Then
                    ' i1 walks the entries of row j that still lie inside the pivot row's band,
                    ' and i2 is where the same global column sits in row i: K(j, j+i1-1) -= K(i,j)
                    ' · K(i, j+i1-1) / K(i,i).
                    For i1 = 1 To (ibh + i - j)
                        i2 = (j1 + i1) - 1
                        tk(j, i1) = tk(j, i1) - tc(j1) * tk(i, i2)
                    Next i1
                    tf(j) = tf(j) - tc(j1) * tf(i)
                End If
            Next j
        Next i

        ' Example with K = [[4,2],[2,3]] and f = (8,7): elimination leaves row 1 as (1, 0.5 | 2)
        ' and row 2 as (2 | 3), so u2 = 1.5 and u1 = 2 - 0.5 × 1.5 = 1.25.
        tu(n3) = tf(n3) / tk(n3, 1)

        ' Rows above n3 have a unit diagonal, so each unknown is its right side minus the already
        ' known terms of the row.
        For i = (n3 - 1) To 1 Step -1
            t = 0.0
            For j = 2 To ibh
                j1 = (i + j) - 1

                If j1 <= n3 Then t = t + tk(i, j) * tu(j1)
            Next j
            tu(i) = tf(i) - t
        Next i

    End Sub
    ''' <summary>
    ''' Writes the text report to the file "kekka" in the working folder. Along the way it computes
    ''' each member's elongation, axial force and stress into sigma and finds the largest
    ''' displacement and largest absolute stress. It then opens the report in a text viewer and
    ''' shows both maxima in the status bar. It must run after bandmatrix, and deform depends on the
    ''' sigma it fills.
    ''' </summary>
    Sub output1()
        Dim fx As Single
        Dim hidemaruexists As Boolean
        Dim outfile As String = "kekka"
        Dim i As Integer, j As Integer, iel As Integer
        'データファイル作成
        FileOpen(1, outfile, OpenMode.Output)
        ' OpenMode.Output replaces any earlier report of the same name.
        Print(1, "************************************************", vbCrLf)
        Print(1, "*       === 立体トラスの有限要素解析 ===       *", vbCrLf)
        Print(1, "*                    Ver.1.01 (2008/05)        *", vbCrLf)
        Print(1, "*      ==  DATE & TIME " & Now & " == " & Space(1) & "*", vbCrLf)
        Print(1, "*                                              *", vbCrLf)
        Print(1, "*      == Copyright(C) 2008 EXAMPLE AUTHOR ==  *", vbCrLf)
        Print(1, "*                  author@mail.example         *", vbCrLf)
        Print(1, "************************************************", vbCrLf)
        Print(1, vbCrLf)

        Print(1, "===  File name ==> " & fname & Space(2) & "===", vbCrLf)
        Print(1, vbCrLf)


        Print(1, "総 節 点 数   = " & np, vbCrLf)
        Print(1, "総 要 素 数   = " & ne, vbCrLf)
        Print(1, "拘 束 節 点 数= " & nb, vbCrLf)
        Print(1, "荷 重 節 点 数= " & nf, vbCrLf)
        Print(1, vbCrLf)

        Print(1, " 節点         x座標         y座標         z座標", vbCrLf)
        For i = 1 To np
            Print(1, Space(3) & i, Format(xx(i), "0.0000e+0"), Format(yy(i), "0.0000e+0"), Format(zz(i), "0.0000e+0"), vbCrLf)
        Next i
        Print(1, vbCrLf)

        Print(1, " 要素番号  Node1         Node2          ヤング率       断面積", vbCrLf)
        For i = 1 To ne
            Print(1, SPC(2), Format(i, "###"), Format(ii(i), "###"), Format(jj(i), "###"), Format(ee(i), "0.0000e+0"), Format(aa(i), "0.0000e+0"), vbCrLf)
        Next i
        Print(1, vbCrLf)
        Print(1, vbCrLf)


        '    ***.  拘束/荷重条件を印刷  .***
        Print(1, " ======= 拘  束  条  件 =======", vbCrLf)
        Print(1, "節点番号     x拘束         y拘束         z拘束", vbCrLf)
        ' A node is listed if any of its three flags is nonzero, so a flag other than 1 shows up
        ' here even though bound ignores it.
        For i = 1 To np
            If (ifix(3 * i - 2) <> 0) Or (ifix(3 * i - 1) <> 0) Or (ifix(3 * i) <> 0) Then
                Print(1, Space(2) & i, ifix(3 * i - 2), ifix(3 * i - 1), ifix(3 * i), vbCrLf)
            End If
        Next i

        Print(1, vbCrLf)
        Print(1, vbCrLf)
        Print(1, " ======= 荷  重  条  件 =======", vbCrLf)
        Print(1, "節点番号     x荷重         y荷重          z荷重", vbCrLf)
        ' Prints the loads from tf0, which holds the file values only; self-weight appears as the
        ' density section below.
        For i = 1 To np
            If (tf0(3 * i - 2) <> 0.0) Or (tf0(3 * i - 1) <> 0.0) Or (tf0(3 * i) <> 0.0) Then
                Print(1, Space(2) & i & Space(5), Format(tf0(3 * i - 2), "0.0000e+0"), Format(tf0(3 * i - 1), "0.0000e+0"), Format(tf0(3 * i), "0.0000e+0"), vbCrLf)
            End If
        Next i
        If CheckBox1.Checked Then
            Dim rho As Single
            rho = Val(TextBox1.Text)
            Print(1, vbCrLf)
            Print(1, vbCrLf)
            Print(1, " ======= 密   度 =======", vbCrLf)
            Print(1, SPC(3), "rho =", rho, vbCrLf)
        End If
        Print(1, vbCrLf)
        '      *****************************************************************************************************************
        '    ***.  節点変位、要素応力、反力を印刷  .***
        Dim disp As Single
        disp = 0.0
        Print(1, "   =======  変       位  =======", vbCrLf)
        Print(1, " 節点            u             v             w ", vbCrLf)
        Dim dissum As Single
        Dim cnodeno As Integer

        ' Displacement magnitude is √(u² + v² + w²). The >= test gives a tie to the later node.
        For i = 1 To np
            Print(1, Space(2) & i & Space(2), Format(tu(3 * i - 2), "0.0000e+00"), Format(tu(3 * i - 1), "0.0000e+00"), Format(tu(3 * i), "0.0000e+00"), vbCrLf)
            dissum = Math.Sqrt(tu(3 * i - 2) ^ 2 + tu(3 * i - 1) ^ 2 + tu(3 * i) ^ 2)
            If dissum >= disp Then disp = dissum : cnodeno = i

        Next i
        ' Reset so that a previous run's maximum cannot carry over.
        stressmaxabs = 0.0

        ' ********************************************************************
        Dim dxx As Single, dyy As Single, dzz As Single, ak As Single
        Dim lxx As Single, lyy As Single, lzz As Single, xl As Single
        Dim sig As Single

        Print(1, vbCrLf)
        Print(1, vbCrLf)
        Print(1, " 要素番号      伸    び     軸   力      応    力", vbCrLf)

        ' Each member's values use the solved displacements and the original geometry.
        For iel = 1 To ne
            i = ii(iel)
            j = jj(iel)
            dxx = tu(3 * j - 2) - tu(3 * i - 2)
            dyy = tu(3 * j - 1) - tu(3 * i - 1)
            dzz = tu(3 * j) - tu(3 * i)

            lxx = xx(j) - xx(i)
            lyy = yy(j) - yy(i)
            lzz = zz(j) - zz(i)
            xl = Math.Sqrt(lxx ^ 2 + lyy ^ 2 + lzz ^ 2)
            ' Elongation = relative end displacement projected on the member axis. A member from
            ' (0,0,0) to (2,0,0) whose far end moves 0.001 further in x gives 0.001 × 2 / 2 =
            ' 0.001.
            ak = (dxx * lxx + dyy * lyy + dzz * lzz) / xl
            ' Axial force = elongation × EA / L. With E = 2e5 and A = 10, that 0.001 gives 1000,
            ' and the stress below is 100. Positive means tension.
            fx = ak * ee(iel) * aa(iel) / xl
            sig = fx / aa(iel)
            xl = Math.Sqrt(lxx ^ 2 + lyy ^ 2)
            sigma(iel) = fx / aa(iel)
            ' stressmax keeps the sign of the member with the largest magnitude, and the >= test
            ' gives a tie to the later member.
            If Math.Abs(sig) >= stressmaxabs Then stressmaxabs = Math.Abs(sig) : stressmax = sig : stressmaxelm = iel
            Print(1, SPC(2), iel, Format(ak, "0.0000e+00"), Format(fx, "0.0000e+00"), Format(sigma(iel), "0.0000e+00"), vbCrLf)

        Next iel
        ' *********************************************************************

        Print(1, vbCrLf)
        Print(1, "--------最大変位、最大応力---------", vbCrLf)
        Print(1, " 節点番号    最大変位", vbCrLf)
        Print(1, "  " & cnodeno, Format(disp, "0.0000e+00"), vbCrLf)
        Print(1, " 要素番号    最大応力", vbCrLf)
        Print(1, " " & stressmaxelm, Format(stressmax, "0.0000e+00"), vbCrLf)

        Print(1, "-----------------------------------", vbCrLf)
        Print(1, vbCrLf)
        Print(1, "*************************************************", vbCrLf)
        Print(1, SPC(2), name0, SPC(3), Now, vbCrLf)
        Print(1, "*************************************************", vbCrLf)


        ' Closed before the viewer starts so the report is complete on disk.
        FileClose(1)
        '  ーーー  ファイル表示  ーーーー
        Dim str1 As String
        Dim drive As String

        ' Uses a text editor at a fixed path when it exists; otherwise it uses a viewer under the
        ' Windows drive's program folder.
        hidemaruexists = My.Computer.FileSystem.FileExists("c:\Program files\hidemaru\hidemaru.exe")
        Dim i1 As Integer
        str1 = Environ("windir")
        i1 = InStr(str1, "\")
        ' The part of windir before its first backslash, such as "C:".
        drive = Mid(str1, 1, i1 - 1)
        Dim strcom1 As String
        strcom1 = "c:\Program files\hidemaru\hidemaru "
        Dim strcom2 As String
        ' The OS environment variable chooses which of two program folders holds that viewer.
        If (Environ("OS") = "Windows_NT") Then
            strcom2 = drive & "\Program files\Windows NT\accessories\wordpad "
        Else
            strcom2 = drive & "\program files\accessories\wordpad "
        End If

        Dim i4 As Integer
        ' Shell with style 1 opens the viewer in a normal focused window and returns at once
        ' without waiting for it to close.
        If hidemaruexists Then
            i4 = Shell(strcom1 & outfile, 1)
        Else
            i4 = Shell(strcom2 & outfile, 1)
        End If

        ' The status bar shows the largest displacement and the signed stress of greatest
        ' magnitude, with their node and member numbers.
        ToolStripStatusLabel1.Text = "(■最大変位 = " & disp & " ( 節点番号 " & cnodeno & " )  " & "■(絶対値)最大応力 = " & stressmax & " ( 要素番号 " & stressmaxelm & " )"
    End Sub


    ''' <summary>
    ''' Projects the undeformed model towards a distant viewpoint, fits it to the picture, and draws
    ''' the members, axis triad, load arrows, supports, title and optional labels. It writes the
    ''' pixel position of every node, load tip and axis point into xxgr0 and xxgr00, and appends the
    ''' arrows and axis lines as extra nodes and members so that other handlers can redraw them. It
    ''' also sets the shared view angles, yp/zp, sx/sy/xoff/yoff and dxy that deform and the
    ''' handlers reuse.
    ''' </summary>
    Sub elmdraw()         '  ０Ｄ 変換行列 [T]　　算出

        Dim l0 As Single, l As Single
        Dim pen1 As Pen
        Dim m As Integer, n As Integer
        '  *   視点までの距離 ＝ < ０ なら近視点
        Dim xm As Single, ym As Single
        Dim xxx1 As Single, yyy1 As Single, xxx2 As Single
        Dim yyy2 As Single, sx3 As Single, sy3 As Single
        Dim wx As Single, wy As Single, x1 As Single, y1 As Single, x3 As Single, y3 As Single
        Dim fx1, fx2, fy1, fy2
        Dim gx1, gx2, gy1, gy2
        Dim angle As Single
        Dim lx(mxnd3) As Single, ly(mxnd) As Single
        Dim i As Integer, cntf As Integer, node As Integer
        '*****************************************************************************
        six = 1.0E+20
        siy = 1.0E+20
        siz = 1.0E+20
        l0 = Math.Sqrt((six - tmx) ^ 2 + (siy - tmy) ^ 2)
        l = Math.Sqrt((l0 ^ 2) + ((siz - tmz) ^ 2))

        ' l0 near zero means the viewpoint is straight above or below the centroid, so a fixed top
        ' or bottom view is used.
        If l0 > 0.001 Then
            sth = (siy - tmy) / l0
            cth = (six - tmx) / l0
            sfi = (siz - tmz) / l
            cfi = l0 / l
        Else
            sth = 0.0
            cth = 1.0
            sfi = 1.0
            cfi = 0.0
            If siz < tmz Then sfi = -1.0
        End If
        xmax = -1.0E+20

        ymax = -1.0E+20


        xmin = 1.0E+20
        ymin = 1.0E+20

        ' yp is the screen-horizontal axis and zp the screen-vertical axis of that view. Their
        ' extremes bound the fit done by scaleset.
        For m = 1 To np
            yp(m) = -sth * (xx(m) - tmx) + cth * (yy(m) - tmy)
            zp(m) = -sfi * cth * (xx(m) - tmx) - sfi * sth * (yy(m) - tmy) + cfi * (zz(m) - tmz)
            If yp(m) > xmax Then xmax = yp(m)
            If zp(m) > ymax Then ymax = zp(m)
            If yp(m) < xmin Then xmin = yp(m)
            If zp(m) < ymin Then ymin = zp(m)
        Next m
        '  *AL  *******************************************************************************
        Call scaleset(xmin, ymin, xmax, ymax)

        '  描画領域の作成
        bmp = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        ' The new bitmap replaces the picture; g draws into it for the rest of this method.
        PictureBox1.Image = bmp

        g = Graphics.FromImage(PictureBox1.Image)

        Dim pen0 As Pen

        pen0 = New Pen(Color.Black, 2)

        g.Clear(Color.White)

        ' 要素の描画
        For m = 1 To (ne)
            ' Each member's ends are converted to pixels. Both xxgr0 and the reference xxgr00
            ' receive them, so a node is recorded only if some member uses it.
            xxx1 = yp(ii(m))
            yyy1 = zp(ii(m))
            xxx2 = yp(jj(m))
            yyy2 = zp(jj(m))
            sx3 = sx * xxx1 + xoff
            sy3 = sy * yyy1 + yoff
            wx = sx * xxx2 + xoff
            wy = sy * yyy2 + yoff
            g.DrawLine(pen0, sx3, sy3, wx, wy)
            xxgr00(ii(m)) = sx3
            yygr00(ii(m)) = sy3
            xxgr0(ii(m)) = sx3
            yygr0(ii(m)) = sy3
            xxgr00(jj(m)) = wx
            yygr00(jj(m)) = wy
            xxgr0(jj(m)) = wx
            yygr0(jj(m)) = wy
        Next m

        '  軸線記号を画面に描画　シャドー付き
        Dim reg1 As Single
        ' Axis triad length is 15% of the projected extent.
        reg1 = 0.15 * dxy
        Dim xb0 As Single, yb0 As Single
        Dim dr1(3), DS1(3), dt1(3), xr1(3), yr1(3)
        ' Projects the model origin, which is where the triad starts.
        xb0 = -sth * (0.0 - tmx) + cth * (0.0 - tmy)
        yb0 = -sfi * cth * (0 - tmx) - sfi * sth * (0 - tmy) + cfi * (0 - tmz)

        dr1(1) = reg1
        DS1(1) = 0
        dt1(1) = 0
        dr1(2) = 0
        DS1(2) = reg1
        dt1(2) = 0
        dr1(3) = 0
        DS1(3) = 0
        dt1(3) = reg1

        '     shadow
        For i = 1 To 3
            ' Each triad tip is projected, and the origin and tips are stored as nodes
            ' np+nf+1..np+nf+4 with members ne+nf+1..ne+nf+3, placed after the load-arrow entries.
            xr1(i) = -sth * (dr1(i) - tmx) + cth * (DS1(i) - tmy)
            yr1(i) = -sfi * cth * (dr1(i) - tmx) - sfi * sth * (DS1(i) - tmy) + cfi * (dt1(i) - tmz)
            m = np + nf + 1
            n = np + nf + 1 + i
            ii(ne + nf + i) = m
            jj(ne + nf + i) = n

            ' Model coordinates are stored so that the rotate view can project the triad again
            ' with new angles.
            xx(m) = 0.0
            yy(m) = 0.0
            zz(m) = 0.0

            If i = 1 Then
                xx(n) = reg1
                yy(n) = 0.0
                zz(n) = 0.0
            End If
            If i = 2 Then
                xx(n) = 0.0
                yy(n) = reg1
                zz(n) = 0.0
            End If
            If i = 3 Then
                xx(n) = 0.0
                yy(n) = 0.0
                zz(n) = reg1
            End If

        Next i

        '軸方向記号の描画
        For i = 1 To 3
            xxx1 = xb0
            yyy1 = yb0
            xxx2 = xr1(i)
            yyy2 = yr1(i)
            sx3 = sx * xxx1 + xoff
            sy3 = sy * yyy1 + yoff
            wx = sx * xxx2 + xoff
            wy = sy * yyy2 + yoff
            g.DrawLine(pen0, sx3, sy3, wx, wy)
            ' Pixel positions of the triad for pan, zoom and deform1.
            xxgr0(np + nf + 1) = sx3
            yygr0(np + nf + 1) = sy3
            xxgr0(np + nf + 1 + i) = wx
            yygr0(np + nf + 1 + i) = wy
            If i = 1 Then g.DrawString("x", myfont2, Brushes.Black, wx, wy)
            If i = 2 Then g.DrawString("y", myfont2, Brushes.Black, wx, wy)
            If i = 3 Then g.DrawString("z", myfont2, Brushes.Black, wx, wy)
        Next i

        '          荷重の描画と荷重での最大長さe
        Dim forceemax As Single
        Dim xload As Single, yload As Single, zload As Single
        forceemax = 0.0
        ' Finds the single largest load component over all loaded nodes, which sets the arrow
        ' scale.
        For cntf = 1 To nf
            node = fxyzno(cntf)
            xload = tf0(3 * node - 2)
            yload = tf0(3 * node - 1)
            zload = tf0(3 * node)
            If Math.Abs(xload) > forceemax Then forceemax = Math.Abs(xload)
            If Math.Abs(yload) > forceemax Then forceemax = Math.Abs(yload)
            If Math.Abs(zload) > forceemax Then forceemax = Math.Abs(zload)
        Next cntf
        '              荷重の大きさ
        For cntf = 1 To nf
            node = fxyzno(cntf)
            ' Each component is divided by that maximum, so loads (0,0,-50) and (20,0,0) become
            ' directions (0,0,-1) and (0.4,0,0), and the largest load draws at full length.
            lx(3 * node - 2) = tf0(3 * node - 2) / forceemax
            lx(3 * node - 1) = tf0(3 * node - 1) / forceemax
            lx(3 * node) = tf0(3 * node) / forceemax
        Next cntf

        '                   荷重の方向による描画
        Dim mf As Integer
        Dim deltaxyz As Single
        Dim vectornf(,) As Single
        Dim vectornf0(,) As Single

        '            ****  荷重ベクトル算出    ******
        ReDim vectornf(3, nf)
        ReDim vectornf0(3, nf)
        ' Full-length arrows are 15% of the projected extent.
        deltaxyz = 0.15 * dxy
        For cntf = 1 To nf
            node = fxyzno(cntf)
            ' The tip becomes node np+cntf and the arrow member ne+cntf, running from the loaded
            ' node to the tip.
            mf = np + cntf
            ii(ne + cntf) = node
            jj(ne + cntf) = mf
            vectornf0(1, cntf) = xx(node)
            vectornf0(2, cntf) = yy(node)
            vectornf0(3, cntf) = zz(node)
            vectornf(1, cntf) = xx(node) + deltaxyz * lx(3 * node - 2)
            vectornf(2, cntf) = yy(node) + deltaxyz * lx(3 * node - 1)
            vectornf(3, cntf) = zz(node) + deltaxyz * lx(3 * node)
            xx(mf) = vectornf(1, cntf)
            yy(mf) = vectornf(2, cntf)
            zz(mf) = vectornf(3, cntf)
            ' Tip projected with the same view so that it lines up with the member drawing.
            yp(mf) = -sth * (vectornf(1, cntf) - tmx) + cth * (vectornf(2, cntf) - tmy)
            zp(mf) = -sfi * cth * (vectornf(1, cntf) - tmx) - sfi * sth * (vectornf(2, cntf) - tmy) + cfi * (vectornf(3, cntf) - tmz)

            x1 = yp(node)
            y1 = zp(node)
            x3 = yp(mf)
            y3 = zp(mf)
            sx3 = sx * x1 + xoff
            sy3 = sy * y1 + yoff
            wx = sx * x3 + xoff
            wy = sy * y3 + yoff


            ' Pixel positions of the loaded node and its arrow tip for later redraws.
            xxgr00(node) = sx3
            yygr00(node) = sy3
            xxgr0(node) = sx3
            yygr0(node) = sy3
            xxgr00(mf) = wx
            yygr00(mf) = wy
            xxgr0(mf) = wx
            yygr0(mf) = wy
        Next cntf

        '        ****   荷重の矢印全体描画    ****************
        Dim deltaxym As Single

        '*************************************************************************
        deltaxym = 0.07 * dxy
        ' Arrowhead sides are 0.35 × 7% of the extent long.
        For cntf = (ne + 1) To (ne + nf)
            x1 = yp(ii(cntf))
            y1 = zp(ii(cntf))
            x3 = yp(jj(cntf))
            y3 = zp(jj(cntf))

            sx3 = xxgr0(ii(cntf))
            sy3 = yygr0(ii(cntf))
            wx = xxgr0(jj(cntf))
            wy = yygr0(jj(cntf))
            g.DrawLine(penload, sx3, sy3, wx, wy)
            ' A vertical arrow takes 90° or 270° directly; Atan2 handles every other direction.
            If x3 = x1 Then
                If y3 > y1 Then angle = (3.141593 / 2)
                If y3 < y1 Then angle = 3 * (3.141593 / 2)
            Else

                angle = Math.Atan2(y3 - y1, x3 - x1)

            End If
            ' The two head lines leave the tip backwards at ±15° (π/12). They are computed in
            ' projected units and then scaled, so the head follows the sign of sy.
            fx1 = x3 - 0.35 * (deltaxym) * Math.Cos(angle + 3.14159 / 12)
            fy1 = y3 - 0.35 * (deltaxym) * Math.Sin(angle + 3.14159 / 12)
            fx2 = x3 - 0.35 * (deltaxym) * Math.Cos(angle - 3.14159 / 12)
            fy2 = y3 - 0.35 * (deltaxym) * Math.Sin(angle - 3.14159 / 12)

            gx1 = fx1 * sx + xoff
            gx2 = fx2 * sx + xoff
            gy1 = fy1 * sy + yoff
            gy2 = fy2 * sy + yoff

            g.DrawLine(penload, wx, wy, gx1, gy1)
            g.DrawLine(penload, wx, wy, gx2, gy2)
        Next cntf
        '      ********************************************

        pen1 = New Pen(Color.Blue, 2)


        deltaxym = 0.025 * dxy
        ' Each supported node gets a triangle with its apex at the node and its base below, each
        ' side 2.5% of the extent long and tilted 20° (π/9) from vertical.
        For cntf = 1 To nb
            node = ifixno(cntf)

            sx3 = yp(node)
            sy3 = zp(node)

            fx1 = sx3 + (deltaxym) * Math.Sin((3.14159 / 9))
            fy1 = sy3 - (deltaxym) * Math.Cos((3.14159 / 9))
            fx2 = sx3 - (deltaxym) * Math.Sin((3.14159 / 9))
            fy2 = sy3 - (deltaxym) * Math.Cos((3.14159 / 9))

            xxx1 = sx3 * sx + xoff
            yyy1 = sy3 * sy + yoff
            xxx2 = fx1 * sx + xoff
            yyy2 = fy1 * sy + yoff
            gx1 = fx2 * sx + xoff
            ' gx1 and gx2 are the x and y pixels of the third corner.
            gx2 = fy2 * sy + yoff

            g.DrawLine(pen1, xxx1, yyy1, xxx2, yyy2)
            g.DrawLine(pen1, xxx2, yyy2, gx1, gx2)
            g.DrawLine(pen1, gx1, gx2, xxx1, yyy1)

        Next cntf
        Dim strw As Single, strh As Single
        ' Title at 10% across and 4% down the picture.
        strw = 0.1 * PictureBox1.Width
        strh = 0.04 * PictureBox1.Height
        g.DrawString(name0 & " ( " & Now & " )", myfont1, Brushes.Black, strw, strh)

        ' Node numbers sit at the node's pixel position; member numbers go in red at member
        ' midpoints.
        If nodeflag Then
            For cntf = 1 To np
                x1 = yp(cntf)
                y1 = zp(cntf)
                xxx1 = sx * x1 + xoff
                yyy1 = sy * y1 + yoff
                g.DrawString(Str(cntf), myfont2, Brushes.Black, xxx1, yyy1)
            Next cntf
        End If
        If elmflag Then
            For cntf = 1 To ne

                x1 = yp(ii(cntf))
                y1 = zp(ii(cntf))
                x3 = yp(jj(cntf))
                y3 = zp(jj(cntf))
                xm = (x1 + x3) / 2
                ym = (y1 + y3) / 2
                xxx1 = sx * xm + xoff
                yyy1 = sy * ym + yoff
                g.DrawString(Str(cntf), myfont1, Brushes.Red, xxx1, yyy1)
            Next cntf
        End If
    End Sub

    ''' <summary>
    ''' Draws the analysed model: members coloured by stress class with Min and Max tags, the axis
    ''' triad, title, optional labels and the deformed shape as dotted lines. It sets sigmamax,
    ''' sigmamin, deltasigma, sigmacolor and bai, which hanrei and the redraw handlers read. It
    ''' needs sigma from output1 and the viewpoint from elmdraw. Local yp and zp hide the shared
    ''' arrays, so the load-tip projections stored there stay unchanged.
    ''' </summary>
    Sub deform()         '  ０Ｄ 変換行列 [T]　　算出

        Dim l0 As Single, l As Single
        Dim pen1 As Pen
        Dim xx1 As Single, yy1 As Single, xx2 As Single, yy2 As Single
        Dim m As Integer, ii1 As Integer, jj1 As Integer
        '  *   視点までの距離 ＝ < ０ なら近視点
        Dim xm As Single, ym As Single
        Dim xxx0 As Single, yyy0 As Single
        Dim xxx1 As Single, yyy1 As Single, xxx2 As Single
        Dim yyy2 As Single, sx3 As Single, sy3 As Single
        Dim wx As Single, wy As Single, x1 As Single, y1 As Single, x3 As Single, y3 As Single
        Dim i As Integer, cntf As Integer, iel As Integer

        Dim dxv(mxnd) As Single, dyv(mxnd) As Single
        Dim dxvt(mxnd) As Single, dyvt(mxnd) As Single
        Dim yp(mxnd) As Single, zp(mxnd) As Single   '  表示用二次元座標

        '*****************************************************************************
        l0 = Math.Sqrt((six - tmx) ^ 2 + (siy - tmy) ^ 2)
        l = Math.Sqrt((l0 ^ 2) + ((siz - tmz) ^ 2))
        If l0 > 0.001 Then
            sth = (siy - tmy) / l0
            cth = (six - tmx) / l0
            sfi = (siz - tmz) / l
            cfi = l0 / l
        Else
            sth = 0.0
            cth = 1.0
            sfi = 1.0
            cfi = 0.0
            If siz < tmz Then sfi = -1.0
        End If
        xmax = -1.0E+20
        ymax = -1.0E+20

        xmin = 1.0E+20
        ymin = 1.0E+20
        For m = 1 To np
            yp(m) = -sth * (xx(m) - tmx) + cth * (yy(m) - tmy)
            zp(m) = -sfi * cth * (xx(m) - tmx) - sfi * sth * (yy(m) - tmy) + cfi * (zz(m) - tmz)
            If yp(m) > xmax Then xmax = yp(m)
            If zp(m) > ymax Then ymax = zp(m)
            If yp(m) < xmin Then xmin = yp(m)
            If zp(m) < ymin Then ymin = zp(m)
        Next m
        '  *************************************************************************************
        Call scaleset(xmin, ymin, xmax, ymax)

        '  描画領域の作成
        bmp = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        PictureBox1.Image = bmp

        g = Graphics.FromImage(PictureBox1.Image)

        Dim pen0 As Pen

        pen1 = New Pen(Color.BlueViolet, 4)

        pen0 = New Pen(Color.Black, 2)
        '----------------------------------------
        g.Clear(Color.White)

        ' 要素の描画
        sigmamax = sigma(1)
        ' Range is taken over the real members 1..ne only, so at least one member is needed.
        sigmamin = sigma(1)
        For cntf = 2 To ne

            If sigma(cntf) > sigmamax Then sigmamax = sigma(cntf)
            If sigma(cntf) < sigmamin Then sigmamin = sigma(cntf)

        Next cntf

        ' Class width is the stress range split into cntno equal classes.
        deltasigma = (sigmamax - sigmamin) / cntno
        Dim cnocol As Integer
        ' When every member has the same stress the class width is zero. Drawing stops here with
        ' the picture cleared; every member takes the top class, as values at sigmamax do below,
        ' so that later redraws have a pen for it.
        If deltasigma = 0.0 Then
            MessageBox.Show("Stress Difference delta sigma =0 !!")
            For cntf = 1 To ne
                sigmacolor(cntf) = cntno
            Next cntf
            Return
        End If

        For cntf = 1 To ne

            ' With min -100, max 100 and 20 classes the width is 10: -100 falls in class 1, 35 in
            ' Int(13.5) + 1 = 14, and 100 would give 21.
            cnocol = Int((sigma(cntf) - sigmamin) / deltasigma) + 1

            ' Only a stress equal to sigmamax reaches cntno + 1, so it is folded into the top
            ' class.
            If cnocol = cntno + 1 Then cnocol = cntno

            sigmacolor(cntf) = cnocol

        Next cntf

        For cntf = 1 To ne      '   応力に対する色の問題

            xx1 = yp(ii(cntf))
            yy1 = zp(ii(cntf))
            xx2 = yp(jj(cntf))
            yy2 = zp(jj(cntf))


            sx3 = sx * xx1 + xoff
            sy3 = sy * yy1 + yoff
            wx = sx * xx2 + xoff
            wy = sy * yy2 + yoff
            ' Min and Max tags sit 2% right of the member midpoint.
            xxx1 = 1.02 * (sx3 + wx) / 2.0
            yyy1 = (sy3 + wy) / 2.0
            g.DrawLine(colorpen(sigmacolor(cntf)), sx3, sy3, wx, wy)

            If sigmacolor(cntf) = 1 Then g.DrawString("Min", myfont2, Brushes.Black, xxx1, yyy1)
            If sigmacolor(cntf) = cntno Then g.DrawString("Max", myfont2, Brushes.Black, xxx1, yyy1)

            g.DrawLine(pen0, xxx0, yyy0, xxx2, yyy2)

        Next cntf
        '    ***************************************************************************

        Dim ptx(3) As Single
        Dim pty(3) As Single
        Dim ptz(3) As Single
        Dim xmn(3) As Single
        Dim ymn(3) As Single

        Dim reg1 As Single
        ' This triad is 20% of the extent and is not stored; later redraws use the one from
        ' elmdraw.
        reg1 = 0.2 * dxy
        Dim xt0 As Single, yt0 As Single
        ' Projects the model origin with the same view.
        xt0 = -sth * (0.0 - tmx) + cth * (0.0 - tmy)
        yt0 = -sfi * cth * (0 - tmx) - sfi * sth * (0 - tmy) + cfi * (0 - tmz)


        ptx(1) = reg1
        pty(1) = 0
        ptz(1) = 0
        ptx(2) = 0
        pty(2) = reg1
        ptz(2) = 0
        ptx(3) = 0
        pty(3) = 0
        ptz(3) = reg1

        '軸方向記号の描画
        For i = 1 To 3
            xmn(i) = -sth * (ptx(i) - tmx) + cth * (pty(i) - tmy)
            ymn(i) = -sfi * cth * (ptx(i) - tmx) - sfi * sth * (pty(i) - tmy) + cfi * (ptz(i) - tmz)
        Next i

        For i = 1 To 3
            xxx1 = xt0
            yyy1 = yt0
            xxx2 = xmn(i)
            yyy2 = ymn(i)
            sx3 = sx * xxx1 + xoff
            sy3 = sy * yyy1 + yoff
            wx = sx * xxx2 + xoff
            wy = sy * yyy2 + yoff
            g.DrawLine(pen0, sx3, sy3, wx, wy)
            If i = 1 Then g.DrawString("x", myfont2, Brushes.Black, wx, wy)
            If i = 2 Then g.DrawString("y", myfont2, Brushes.Black, wx, wy)
            If i = 3 Then g.DrawString("z", myfont2, Brushes.Black, wx, wy)
        Next i
        '*****************************************************************************************
        Dim strw As Single, strh As Single
        strw = 0.1 * PictureBox1.Width
        strh = 0.04 * PictureBox1.Height

        g.DrawString(name0 & " ( " & Now & " )", myfont1, Brushes.Black, strw, strh)

        '節点番号　描画
        If nodeflag Then
            For i = 1 To np
                x1 = yp(i)
                y1 = zp(i)
                xxx1 = sx * x1 + xoff
                yyy1 = sy * y1 + yoff
                g.DrawString(Str(i), myfont2, Brushes.Black, xxx1, yyy1)
            Next i
        End If
        If elmflag Then
            For i = 1 To ne

                x1 = yp(ii(i))
                y1 = zp(ii(i))
                x3 = yp(jj(i))
                y3 = zp(jj(i))
                xm = (x1 + x3) / 2
                ym = (y1 + y3) / 2
                xxx0 = sx * xm + xoff
                yyy0 = sy * ym + yoff
                g.DrawString(Str(i), myfont1, Brushes.Red, xxx0, yyy0)
            Next i
        End If
        'deform
        Dim uv As Single
        Dim xdeform() As Single
        Dim ydeform() As Single
        Dim dxdeform() As Single
        Dim dydeform() As Single
        ' Deformation arrays cover nodes 1..np.
        ReDim xdeform(np), ydeform(np), dxdeform(np), dydeform(np)
        ' The fixed coefficients -0.707107, 0.707107, -0.408248, -0.408248 and 0.816497 are the
        ' isometric view values -sth, cth, -sfi·cth, -sfi·sth and cfi, so displacements project in
        ' the same view as the nodes.
        For i = 1 To np
            xdeform(i) = yp(i)
            ydeform(i) = zp(i)
            dxdeform(i) = -0.707107 * tu(3 * i - 2) + 0.707107 * tu(3 * i - 1)
            dydeform(i) = -0.408248 * tu(3 * i - 2) - 0.408248 * tu(3 * i - 1) + 0.816497 * tu(3 * i)
        Next i
        Dim dismax As Single
        dismax = 0.0
        'ピクセル回避
        '  大きさを揃える
        For i = 1 To np
            dxv(i) = dxdeform(i)
            dyv(i) = dydeform(i)
            ' dismax is the largest projected displacement length over all nodes.
            uv = Math.Sqrt(dxv(i) ^ 2 + (dyv(i) ^ 2))
            If uv > dismax Then dismax = uv
        Next
        ' bai scales the largest displacement to about 5% of the extent. dxy = 10 and dismax =
        ' 0.002 give 250. CInt rounds, so a ratio below 0.5 gives 0, and zero displacement keeps
        ' 1.
        If dismax = 0.0 Then
            bai = 1

        Else
            bai = CInt(0.05 * Math.Abs(dxy) / dismax)
        End If
        Dim xmnn() As Single
        Dim ymnn() As Single
        ReDim xmnn(np), ymnn(np)
        For i = 1 To np
            xmnn(i) = 0.0
            ymnn(i) = 0.0
        Next i
        ' Deformed position = projected node + bai × projected displacement.
        For i = 1 To np
            xmnn(i) = xdeform(i) + bai * dxv(i)
            ymnn(i) = ydeform(i) + bai * dyv(i)
        Next i

        ' Deformed members are drawn dotted over the coloured ones.
        For iel = 1 To ne

            ii1 = ii(iel)
            jj1 = jj(iel)
            xxx1 = xmnn(ii1)
            yyy1 = ymnn(ii1)
            xxx2 = xmnn(jj1)
            yyy2 = ymnn(jj1)

            sx3 = sx * xxx1 + xoff
            sy3 = sy * yyy1 + yoff
            wx = sx * xxx2 + xoff
            wy = sy * yyy2 + yoff
            g.DrawLine(pendeform, sx3, sy3, wx, wy)
            ' Deformed pixel positions for pan, zoom and deform1.
            xxgrn0(ii1) = sx3
            yygrn0(ii1) = sy3
            xxgrn0(jj1) = wx
            yygrn0(jj1) = wy

        Next iel

    End Sub

    ''' <summary>
    ''' Maps the projected box (xmin, ymin)–(xmax, ymax) into the picture region from 8% to 88% of
    ''' its size, using one scale for both axes so the shape is not distorted, and centres the axis
    ''' with spare room. Example: a 500×400 picture gives 40..440 by 32..352; a model spanning x
    ''' 0..10 and y 0..2 first gets sx = 40 and sy = -160, then sy becomes -40 and yoff = 192 + 40 =
    ''' 232, so y = 0 draws at 232 and y = 2 at 152.
    ''' </summary>
    Sub scaleset(ByVal xmin, ByVal ymin, ByVal xmax, ByVal ymax) '(Xmin, Ymin)-(Xmax, Ymax)を自動スケーリング

        Dim x1 As Single, x4 As Single, y1 As Single, y4 As Single

        ' Pixel corners of the drawing region. The rotate view rebuilds the same corners to find
        ' the picture centre.
        x1 = 0.08 * PictureBox1.Width
        y1 = 0.08 * PictureBox1.Height
        x4 = 0.88 * PictureBox1.Width
        y4 = 0.88 * PictureBox1.Height
        picwidth = Math.Abs(x4 - x1)

        ' A zero span is widened by 0.0001 so that the divisions below stay finite, for example
        ' for a model lying in a line.
        If ((ymax - ymin) = 0) Then
            ymax = ymin + 0.0001
        End If
        If ((xmax - xmin) = 0) Then
            xmax = xmin + 0.0001
        End If
        ' dxy is the larger span in model units, the common size reference for arrows, supports
        ' and deformation.
        dxy = Math.Abs(xmax - xmin)
        If Math.Abs(ymax - ymin) > dxy Then dxy = Math.Abs(ymax - ymin)
        ' sx maps xmin to x1 and xmax to x4; sy maps ymin to the bottom y4 and ymax to the top y1,
        ' so sy is negative.
        sx = (x4 - x1) / (xmax - xmin)
        xoff = (x1 * xmax - x4 * xmin) / (xmax - xmin)
        sy = (y1 - y4) / (ymax - ymin)
        yoff = (y4 * ymax - y1 * ymin) / (ymax - ymin)
        ' Whichever scale has the larger magnitude is reduced to the smaller one, keeping its
        ' sign, and that axis is recentred in the region.
        If Math.Abs(sx) < Math.Abs(sy) Then
            If sy < 0 Then sy = -(Math.Abs(sx))
            If sy > 0 Then sy = Math.Abs(sx)
            yoff = (y1 + y4) / 2 - sy * (ymax + ymin) / 2
        End If
        If Math.Abs(sy) < Math.Abs(sx) Then
            If sx < 0 Then sx = -(Math.Abs(sy))
            If sx > 0 Then sx = Math.Abs(sy)
            xoff = (x1 + x4) / 2 - sx * (xmax + xmin) / 2
        End If

    End Sub
    '*****************************************************************************
    Private Sub 実行EToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 実行EToolStripMenuItem.Click, ToolStripButton3.Click

        ' Order matters: band sets ibh for assembly, maketk builds tk and tf, bound applies the
        ' prescribed displacements, bandmatrix solves into tu, output1 fills sigma, and deform
        ' then hanrei draw the stresses and the legend.
        Call band()
        Call maketk()     '   剛性マトリックス作成

        Call bound()        '  境界条件導入
        Call bandmatrix()
        Call output1()                  '   ファイル出力


        ' Labels are off for the result drawing.
        nodeflag = False
        elmflag = False
        analysisflag = True
        deform()
        hanrei()


        解析AToolStripMenuItem.Enabled = False
        ' A model can be solved only once per load; another file must be read before running
        ' again.
        ToolStripButton3.Enabled = False

        編集EToolStripMenuItem.Enabled = True
        ToolStripButton7.Enabled = True
    End Sub

    Private Sub コピーCToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コピーCToolStripMenuItem.Click

        ' Puts the current picture on the clipboard.
        Clipboard.SetImage(PictureBox1.Image)

    End Sub

    Private Sub 終了EToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 終了EToolStripMenuItem.Click
        End
    End Sub

    Private Sub Version表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Version表示ToolStripMenuItem.Click

        Form2.Show()
    End Sub

    ''' <summary>
    ''' The label menus only change the flags and call deform1, which redraws from stored pixel
    ''' positions, so the current pan, zoom or rotation is kept.
    ''' </summary>
    Private Sub 番号非表示NToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 番号非表示NToolStripMenuItem.Click
        nodeflag = False
        elmflag = False

        deform1()

    End Sub


    Private Sub 節点番号表示NToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 節点番号表示NToolStripMenuItem.Click
        nodeflag = True
        elmflag = False
        deform1()
    End Sub


    Private Sub 要素番号表示EToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 要素番号表示EToolStripMenuItem.Click

        nodeflag = False
        elmflag = True

        deform1()
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        nodeflag = True
        elmflag = True

        deform1()
    End Sub
    '*************************************************************************************************************
    '   凡例ルーチン
    Sub hanrei()

        ' Draws the stress legend in PictureBox2: cntno colour boxes from the top class down, with
        ' the stress value at the top edge of every second box and a final value at the bottom. It
        ' needs sigmamax and deltasigma from deform.
        Dim picw As Single
        Dim pich As Single
        Dim delhanrei As Single
        Dim i As Integer


        ' Boxes are a fifth of the legend width wide, and all of them together take half its
        ' height.
        picw = PictureBox2.Width / 5.0
        pich = PictureBox2.Height / 2.0 / cntno
        '  描画領域の作成
        Dim px1 As Single
        Dim py1 As Single
        Dim x12 As Single
        Dim x22 As Single
        Dim y12 As Single
        Dim y22 As Single
        Dim x32 As Single
        Dim y32 As Single
        Dim x42 As Single
        Dim y42 As Single

        Dim poi1 As System.Drawing.Point
        Dim npoi1() As System.Drawing.Point
        x42 = 0.1 * PictureBox2.Width
        y42 = 0.25 * PictureBox2.Height
        px1 = x42
        py1 = y42
        ' The value starts at the maximum stress and falls by one class width per box.
        delhanrei = sigmamax

        ' The legend gets a new bitmap of its own. It is put into the shared bmp field, but
        ' drawing goes through g2.
        bmp = New Bitmap(PictureBox2.Width, PictureBox2.Height)
        PictureBox2.Image = bmp

        g2 = Graphics.FromImage(PictureBox2.Image)
        ' Top box is the highest class. Example with max 100, min -100 and 20 classes: box 20 is
        ' labelled 100, box 18 is labelled 80, and so on down to box 2 at -80.
        For i = cntno To 1 Step -1
            x12 = px1 + picw
            y12 = py1
            x22 = px1 + picw
            y22 = py1 + pich
            x32 = px1
            y32 = py1 + pich

            ReDim npoi1(3)
            poi1 = New System.Drawing.Point(px1, py1)
            npoi1(0) = poi1
            poi1 = New System.Drawing.Point(x12, y12)
            npoi1(1) = poi1
            poi1 = New System.Drawing.Point(x22, y22)
            npoi1(2) = poi1
            poi1 = New System.Drawing.Point(x32, y32)
            npoi1(3) = poi1

            g2.FillPolygon(colormap(i), npoi1)
            ' Only even classes are labelled, to keep the text from crowding.
            If i Mod 2 = 0 Then
                g2.DrawString(Format(delhanrei, " 0.000e+00"), myfont3, Brushes.Black, x12, py1 - 0.6 * pich)
            End If
            py1 = py1 + pich
            delhanrei = delhanrei - deltasigma
        Next i
        ' After the loop the value equals the bottom of the lowest class, -100 in that example,
        ' and it is written below the last box.
        g2.DrawString(Format(delhanrei, " 0.000e+00"), myfont3, Brushes.Black, x12, py1 - 0.6 * pich)
        g2.DrawString(" Stress", myfont3, Brushes.Black, 1.1 * px1, 0.8 * y42)
    End Sub

    ''' <summary>
    ''' When moving is on, a finished drag or zoom is committed by copying the working positions
    ''' back, so the next drag starts from where the model was left.
    ''' </summary>
    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        Dim i As Integer

        If moveflag Then  'スイッチ
            ' The range covers the model nodes, the load tips and the four axis points.
            For i = 1 To np + nf + 4
                xxgr0(i) = xxgr1(i)
                yygr0(i) = yygr1(i)
                xxgrn0(i) = xxgrn1(i)
                yygrn0(i) = yygrn1(i)
            Next i
        End If
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        Clipboard.SetData(DataFormats.Bitmap, PictureBox1.Image)
    End Sub

    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Keeps the picture focused so it receives mouse-wheel events.
        PictureBox1.Select()
    End Sub

    ''' <summary>
    ''' In pan/zoom mode, each wheel notch scales all stored pixel positions about the mouse pointer
    ''' and redraws the whole view from them. A zoom-out step is refused once the distance between
    ''' nodes 1 and 2 would fall below 30% of its first drawn length, so nodes 1 and 2 must exist
    ''' and be drawn apart.
    ''' </summary>
    Private Sub PictureBox1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseWheel
        Dim magni As Single
        Dim deltamagni As Integer
        Dim xgrp As Single, ygrp As Single
        Dim xs As Single, ys As Single
        Dim i As Integer, m As Integer
        Dim x1 As Single, y1 As Single, x3 As Single, y3 As Single
        Dim xxx0 As Single, yyy0 As Single, xm1 As Single, ym1 As Single
        Dim fx1 As Single, fy1 As Single, fx2 As Single, fy2 As Single, gx1 As Single, gy1 As Single
        ' Arrowhead and support size is fixed at 2% of the drawing width in pixels, so it does not
        ' change with zoom.
        magni = 0.02 * picwidth
        Dim dxymag As Single        ' 移動後のマグニチュード
        Dim dxymag1 As Single       ' 拡大縮小後のマグニチュード


        ' Nothing happens outside pan/zoom mode.
        If magnifyflag Then  ' 拡大スイッチ

            bmp = New Bitmap(PictureBox1.Width, PictureBox1.Height)
            PictureBox1.Image = bmp

            g = Graphics.FromImage(PictureBox1.Image)

            g.Clear(Color.White)

            xgrp = e.X  '  マウスのポインタ位置x座標
            ygrp = e.Y  '   　　　　　　　y  座標
            ' One notch gives a Delta of ±120, so deltamagni is ±1 per notch.
            deltamagni = e.Delta / 120.0    '    マウスホイール移動量；下向->-
            '　拡大の場合 xs, ys>1, 縮小ではxs,ys<1
            xs = 1.0 + deltamagni / 10.0
            ' One notch up gives 1.1 and one notch down 0.9. The same factor is used for x and y,
            ' so the shape is kept.
            ys = xs

            ' Trial step on nodes 1 and 2 only, used to test the size limit before any stored
            ' position changes.
            For i = 1 To 2
                xxgr1(i) = xs * xxgr0(i) + xgrp * (1 - xs)
                yygr1(i) = ys * yygr0(i) + ygrp * (1 - ys)
                xxgrn1(i) = xs * xxgrn0(i) + xgrp * (1 - xs)
                yygrn1(i) = ys * yygrn0(i) + ygrp * (1 - ys)
            Next

            '  移動後のマグニチュード
            dxymag = Math.Sqrt((xxgr00(1) - xxgr00(2)) ^ 2 + (yygr00(1) - yygr00(2)) ^ 2)
            ' Example: first drawn length 100 px and current 31 px; one more notch out gives 27.9
            ' px, a ratio of 0.279, so the factor is reset to 1.
            dxymag1 = Math.Sqrt((xxgr1(1) - xxgr1(2)) ^ 2 + (yygr1(1) - yygr1(2)) ^ 2)
            If dxymag1 / dxymag < 0.3 Then
                xs = 1.0
                ys = xs
                deltamagni = 0
            End If

            ' new = s × old + pointer × (1 - s) keeps the point under the mouse fixed. The result
            ' is committed straight into xxgr0.
            For i = 1 To np + nf + 4

                xxgr1(i) = xs * xxgr0(i) + xgrp * (1 - xs)
                yygr1(i) = ys * yygr0(i) + ygrp * (1 - ys)

                xxgr0(i) = xxgr1(i)
                yygr0(i) = yygr1(i)

            Next i


            ' Deformed positions are scaled the same way for nodes 1..np.
            For i = 1 To np
                xxgrn1(i) = xs * xxgrn0(i) + xgrp * (1 - xs)
                yygrn1(i) = ys * yygrn0(i) + ygrp * (1 - ys)

                xxgrn0(i) = xxgrn1(i)
                yygrn0(i) = yygrn1(i)

            Next

            ' 要素の描画
            For i = 1 To (ne)
                ' Members are redrawn from the new pixel positions in their stress colours.
                x1 = xxgr1(ii(i))
                y1 = yygr1(ii(i))
                x3 = xxgr1(jj(i))
                y3 = yygr1(jj(i))


                '    応力分布線の描画
                xxx0 = 1.02 * (x1 + x3) / 2.0
                yyy0 = (y1 + y3) / 2.0


                g.DrawLine(colorpen(sigmacolor(i)), x1, y1, x3, y3)

                If sigmacolor(i) = 1 Then g.DrawString("Min", myfont2, Brushes.Black, xxx0, yyy0)
                If sigmacolor(i) = cntno Then g.DrawString("Max", myfont2, Brushes.Black, xxx0, yyy0)


                ' The deformed member uses the scaled deformed positions.
                x1 = xxgrn1(ii(i))
                y1 = yygrn1(ii(i))
                x3 = xxgrn1(jj(i))
                y3 = yygrn1(jj(i))
                g.DrawLine(pendeform, x1, y1, x3, y3)

            Next i
            ' Arrows use the scaled tip positions; the head follows the arrow's pixel direction.
            For i = (ne + 1) To (ne + nf)

                x1 = xxgr1(ii(i))
                y1 = yygr1(ii(i))
                x3 = xxgr1(jj(i))
                y3 = yygr1(jj(i))


                g.DrawLine(penload, x1, y1, x3, y3)
                If x3 = x1 Then
                    If y3 > y1 Then theta = (3.141593 / 2)
                    If y3 < y1 Then theta = 3 * (3.141593 / 2)
                Else

                    theta = Math.Atan2(y3 - y1, x3 - x1)

                End If
                ' Head lines leave the tip backwards at ±15°, magni pixels long.
                fx1 = x3 - magni * Math.Cos(theta + 3.14159 / 12)
                fy1 = y3 - magni * Math.Sin(theta + 3.14159 / 12)
                gx1 = x3 - magni * Math.Cos(theta - 3.14159 / 12)
                gy1 = y3 - magni * Math.Sin(theta - 3.14159 / 12)

                g.DrawLine(penload, x3, y3, fx1, fy1)
                g.DrawLine(penload, x3, y3, gx1, gy1)
            Next i

            ' Axis lines are redrawn in red.
            For i = (ne + nf + 1) To (ne + nf + 3)
                x1 = xxgr1(ii(i))
                y1 = yygr1(ii(i))
                x3 = xxgr1(jj(i))
                y3 = yygr1(jj(i))


                g.DrawLine(penzahyou, x1, y1, x3, y3)
                If i - ne - nf = 1 Then g.DrawString("x", myfont2, Brushes.Red, x3, y3)
                If i - ne - nf = 2 Then g.DrawString("y", myfont2, Brushes.Red, x3, y3)
                If i - ne - nf = 3 Then g.DrawString("z", myfont2, Brushes.Red, x3, y3)
                xxgr1(ii(i)) = x1
                yygr1(ii(i)) = y1

                xxgr1(jj(i)) = x3
                yygr1(jj(i)) = y3
            Next i
            Dim pen6 As Pen
            pen6 = New Pen(Color.Black, 2)
            ' Pixel y grows downward, so adding the cosine puts the base below the node.
            For i = 1 To nb
                m = ifixno(i)
                x1 = xxgr1(m)
                y1 = yygr1(m)
                fx1 = x1 + magni * Math.Sin((3.14159 / 9))
                fy1 = y1 + magni * Math.Cos((3.14159 / 9))
                fx2 = x1 - magni * Math.Sin((3.14159 / 9))
                fy2 = y1 + magni * Math.Cos((3.14159 / 9))


                g.DrawLine(pen6, x1, y1, fx1, fy1)
                g.DrawLine(pen6, fx1, fy1, fx2, fy2)
                g.DrawLine(pen6, fx2, fy2, x1, y1)

            Next i
            If nodeflag Then

                For i = 1 To np
                    x1 = xxgr1(i)
                    y1 = yygr1(i)

                    g.DrawString(Str(i), myfont2, Brushes.Black, x1, y1)


                Next i
            End If


            If elmflag Then
                For i = 1 To ne
                    x1 = xxgr1(ii(i))
                    y1 = yygr1(ii(i))
                    x3 = xxgr1(jj(i))
                    y3 = yygr1(jj(i))
                    xm1 = (x1 + x3) / 2
                    ym1 = (y1 + y3) / 2
                    g.DrawString(Str(i), myfont1, Brushes.Red, xm1, ym1)
                Next i
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the same pan-and-zoom mode as ToolStripButton6.
    ''' </summary>
    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        magnifyflag = True
        rotateflag = False
        moveflag = True
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        ' Drag pans and the wheel zooms; rotation is off.
        moveflag = True
        magnifyflag = True
        rotateflag = False
    End Sub

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        ' Dragging now rotates. Pan/zoom and clipboard copy become available once a rotated view
        ' exists.
        moveflag = False
        magnifyflag = False
        rotateflag = True
        ToolStripButton6.Enabled = True
        ToolStripButton4.Enabled = True
    End Sub

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        ' Only the left button starts a drag; its point is the reference for the pan offset.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            drawflag = True
            ptstart.X = e.X
            ptstart.Y = e.Y

        End If

    End Sub

    ''' <summary>
    ''' While the left button is held: in pan/zoom mode it redraws everything shifted by the drag
    ''' vector from the committed positions, storing the results in the working arrays that MouseUp
    ''' commits. In rotate mode it projects the model again with angles taken from the pointer's
    ''' place relative to the picture centre, and stores the new positions in both committed and
    ''' working arrays.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        Dim deltax As Integer, deltay As Integer
        Dim x1g As Single, x3g As Single, y1g As Single, y3g As Single
        '
        Dim magni As Single
        Dim i As Integer, j As Integer, m As Integer
        Dim x1 As Single, y1 As Single, x3 As Single, y3 As Single
        Dim xxx0 As Single, yyy0 As Single, xm1 As Single, ym1 As Single
        Dim gx1 As Single, gy1 As Single
        Dim radx3 As Single, rady3 As Single

        ' Arrowhead and support size in pixels, as in the zoom handler.
        magni = 0.02 * picwidth
        Dim DX0 As Single, DX1 As Single
        Dim Dy0 As Single, Dy1 As Single
        Dim fx1 As Single, fy1 As Single, fx2 As Single, fy2 As Single
        Dim xp20 As Single, yp20 As Single, xp30 As Single, yp30 As Single
        Dim PX20 As Single, PY20 As Single, PX30 As Single, PY30 As Single

        If moveflag Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' The previous Graphics and image are released before being replaced, so repeated
                ' mouse moves do not pile up bitmaps.
                g.Dispose()     '  前回の描画を解放
                PictureBox1.Image.Dispose()
                bmp = New Bitmap(PictureBox1.Width, PictureBox1.Height)
                PictureBox1.Image = bmp

                g = Graphics.FromImage(PictureBox1.Image)

                g.Clear(Color.White)

                ' Without a left-button press on the picture the view stays blank until the next
                ' redraw.
                If drawflag = False Then Return

                ptend.X = e.X
                ptend.Y = e.Y
                ' The offset is always measured from the drag start and applied to the committed
                ' positions, so each move redraws from the same base instead of accumulating.
                deltax = ptend.X - ptstart.X
                deltay = ptend.Y - ptstart.Y

                For i = 1 To ne
                    x1 = xxgr0(ii(i)) + deltax
                    y1 = yygr0(ii(i)) + deltay
                    x3 = xxgr0(jj(i)) + deltax
                    y3 = yygr0(jj(i)) + deltay

                    xxx0 = 1.02 * (x1 + x3) / 2.0
                    yyy0 = (y1 + y3) / 2.0

                    g.DrawLine(colorpen(sigmacolor(i)), x1, y1, x3, y3)

                    If sigmacolor(i) = 1 Then g.DrawString("Min", myfont2, Brushes.Black, xxx0, yyy0)
                    If sigmacolor(i) = cntno Then g.DrawString("Max", myfont2, Brushes.Black, xxx0, yyy0)

                    ' Working positions are written for both ends of each member.
                    xxgr1(ii(i)) = x1
                    yygr1(ii(i)) = y1

                    xxgr1(jj(i)) = x3
                    yygr1(jj(i)) = y3

                    x1 = xxgrn0(ii(i)) + deltax
                    y1 = yygrn0(ii(i)) + deltay
                    x3 = xxgrn0(jj(i)) + deltax
                    y3 = yygrn0(jj(i)) + deltay
                    g.DrawLine(pendeform, x1, y1, x3, y3)

                    xxgrn1(ii(i)) = x1
                    yygrn1(ii(i)) = y1

                    xxgrn1(jj(i)) = x3
                    yygrn1(jj(i)) = y3
                Next i

                ' Axis lines are shifted and their working positions stored for the commit.
                For i = (ne + nf + 1) To (ne + nf + 3)
                    x1 = xxgr0(ii(i)) + deltax
                    y1 = yygr0(ii(i)) + deltay
                    x3 = xxgr0(jj(i)) + deltax
                    y3 = yygr0(jj(i)) + deltay
                    g.DrawLine(penzahyou, x1, y1, x3, y3)
                    If i - ne - nf = 1 Then g.DrawString("x", myfont2, Brushes.Red, x3, y3)
                    If i - ne - nf = 2 Then g.DrawString("y", myfont2, Brushes.Red, x3, y3)
                    If i - ne - nf = 3 Then g.DrawString("z", myfont2, Brushes.Red, x3, y3)

                    xxgr1(ii(i)) = x1
                    yygr1(ii(i)) = y1

                    xxgr1(jj(i)) = x3
                    yygr1(jj(i)) = y3
                Next i
                Dim pen5 As Pen
                pen5 = New Pen(Color.Black, 2)
                ' Supports are drawn at the shifted committed positions.
                For i = 1 To nb
                    m = ifixno(i)
                    x1 = xxgr0(m) + deltax
                    y1 = yygr0(m) + deltay
                    fx1 = x1 + magni * Math.Sin((3.14159 / 9))
                    fy1 = y1 + magni * Math.Cos((3.14159 / 9))
                    fx2 = x1 - magni * Math.Sin((3.14159 / 9))
                    fy2 = y1 + magni * Math.Cos((3.14159 / 9))


                    g.DrawLine(pen5, x1, y1, fx1, fy1)
                    g.DrawLine(pen5, fx1, fy1, fx2, fy2)
                    g.DrawLine(pen5, fx2, fy2, x1, y1)
                Next i
                pen5.Dispose()

                ' Arrows are shifted, and each tip's working position is stored. The loaded node
                ' was already written by the member loop.
                For i = (ne + 1) To (ne + nf)
                    x1 = xxgr0(ii(i)) + deltax
                    y1 = yygr0(ii(i)) + deltay
                    x3 = xxgr0(jj(i)) + deltax
                    y3 = yygr0(jj(i)) + deltay

                    g.DrawLine(penload, x1, y1, x3, y3)
                    If x3 = x1 Then
                        If y3 > y1 Then theta = (3.141593 / 2)
                        If y3 < y1 Then theta = 3 * (3.141593 / 2)
                    Else

                        theta = Math.Atan2(y3 - y1, x3 - x1)


                    End If
                    fx1 = x3 - magni * Math.Cos(theta + 3.14159 / 12)
                    fy1 = y3 - magni * Math.Sin(theta + 3.14159 / 12)
                    gx1 = x3 - magni * Math.Cos(theta - 3.14159 / 12)
                    gy1 = y3 - magni * Math.Sin(theta - 3.14159 / 12)

                    g.DrawLine(penload, x3, y3, fx1, fy1)
                    g.DrawLine(penload, x3, y3, gx1, gy1)
                    xxgr1(jj(i)) = x3
                    yygr1(jj(i)) = y3
                Next i
                ' Labels use the working positions just written, so they move with the drag.
                If nodeflag Then
                    For i = 1 To np
                        x1 = xxgr1(i)
                        y1 = yygr1(i)

                        g.DrawString(Str(i), myfont2, Brushes.Black, x1, y1)
                    Next i
                End If
                '        箇所指定
                If elmflag Then
                    For i = 1 To ne
                        x1 = xxgr1(ii(i))
                        y1 = yygr1(ii(i))
                        x3 = xxgr1(jj(i))
                        y3 = yygr1(jj(i))
                        xm1 = (x1 + x3) / 2
                        ym1 = (y1 + y3) / 2
                        g.DrawString(Str(i), myfont1, Brushes.Red, xm1, ym1)
                    Next i
                End If
            End If

        End If
        '**************************************************************************************
        If rotateflag Then
            ' The rotate branch also needs the left button and a drag begun on the picture.
            If e.Button = Windows.Forms.MouseButtons.Left Then '    ボタンのチェック
                If drawflag = False Then Return
                g.Dispose()     '  前回の描画を解放
                PictureBox1.Image.Dispose()
                bmp = New Bitmap(PictureBox1.Width, PictureBox1.Height)
                PictureBox1.Image = bmp

                g = Graphics.FromImage(PictureBox1.Image)
                '
                x1g = 0.08 * PictureBox1.Width
                ' Same 8%–88% region as scaleset, used to find the picture centre.
                y1g = 0.08 * PictureBox1.Height
                x3g = 0.88 * PictureBox1.Width
                y3g = 0.88 * PictureBox1.Height

                ptend.X = e.X
                ptend.Y = e.Y
                deltax = ptend.X - ptstart.X
                deltay = ptend.Y - ptstart.Y

                ' Angles in degrees are one third of the pointer's pixel offset from centre. 90 px
                ' right gives theta = -30°, and 60 px below gives phai = 20°.
                theta = -(e.X - (x1g + x3g) / 2.0) / 3.0
                phai = (e.Y - (y1g + y3g) / 2.0) / 3.0
                radx3 = (theta) * 3.141593 / 180
                rady3 = (phai) * 3.141593 / 180
                Dim ss1 As Single, cs1 As Single, sc2 As Single, cc2 As Single

                ss1 = Math.Sin(radx3)
                cs1 = Math.Cos(radx3)
                sc2 = Math.Sin(rady3)
                cc2 = Math.Cos(rady3)

                For i = 1 To ne

                    ' Same projection form as elmdraw, but about the model origin instead of the
                    ' centroid, and reusing the last scale and offsets from scaleset.
                    xp20 = -(xx(ii(i))) * ss1 + (yy(ii(i))) * cs1
                    yp20 = -(xx(ii(i))) * sc2 * cs1 - (yy(ii(i))) * sc2 * ss1 + (zz(ii(i))) * cc2
                    xp30 = -(xx(jj(i))) * ss1 + (yy(jj(i))) * cs1
                    yp30 = -(xx(jj(i))) * sc2 * cs1 - (yy(jj(i))) * sc2 * ss1 + (zz(jj(i))) * cc2

                    ' Displacements are projected with the same angles.
                    DX0 = -tu(3 * ii(i) - 2) * ss1 + tu(3 * ii(i) - 1) * cs1
                    Dy0 = -tu(3 * ii(i) - 2) * sc2 * cs1 - tu(3 * ii(i) - 1) * sc2 * ss1 + tu(3 * ii(i)) * cc2
                    DX1 = -tu(3 * jj(i) - 2) * ss1 + tu(3 * jj(i) - 1) * cs1
                    Dy1 = -tu(3 * jj(i) - 2) * sc2 * cs1 - tu(3 * jj(i) - 1) * sc2 * ss1 + tu(3 * jj(i)) * cc2

                    ' Deformed ends are scaled by the bai set in deform.
                    PX20 = xp20 + bai * DX0
                    PY20 = yp20 + bai * Dy0
                    PX30 = xp30 + bai * DX1
                    PY30 = yp30 + bai * Dy1
                    x1 = sx * xp20 + xoff
                    y1 = sy * yp20 + yoff
                    x3 = sx * xp30 + xoff
                    y3 = sy * yp30 + yoff


                    xxx0 = 1.02 * (x1 + x3) / 2.0
                    yyy0 = (y1 + y3) / 2
                    g.DrawLine(colorpen(sigmacolor(i)), x1, y1, x3, y3)
                    If sigmacolor(i) = 1 Then g.DrawString("Min", myfont2, Brushes.Black, xxx0, yyy0)
                    If sigmacolor(i) = cntno Then g.DrawString("Max", myfont2, Brushes.Black, xxx0, yyy0)
                    ' Both committed and working arrays are updated, so a later pan, zoom or label
                    ' redraw starts from the rotated view.
                    xxgr0(ii(i)) = x1
                    yygr0(ii(i)) = y1
                    xxgr0(jj(i)) = x3
                    yygr0(jj(i)) = y3
                    xxgr1(ii(i)) = x1
                    yygr1(ii(i)) = y1
                    xxgr1(jj(i)) = x3
                    yygr1(jj(i)) = y3

                    x1 = sx * PX20 + xoff
                    y1 = sy * PY20 + yoff
                    x3 = sx * PX30 + xoff
                    y3 = sy * PY30 + yoff
                    g.DrawLine(pendeform, x1, y1, x3, y3)
                    xxgrn0(ii(i)) = x1
                    yygrn0(ii(i)) = y1
                    xxgrn0(jj(i)) = x3
                    yygrn0(jj(i)) = y3
                    xxgrn1(ii(i)) = x1
                    yygrn1(ii(i)) = y1
                    xxgrn1(jj(i)) = x3
                    yygrn1(jj(i)) = y3
                Next i
                ' Load arrows are projected again from their stored tip nodes, so they turn with
                ' the model.
                For i = (ne + 1) To (ne + nf)

                    xp20 = -(xx(ii(i))) * ss1 + (yy(ii(i))) * cs1
                    yp20 = -(xx(ii(i))) * sc2 * cs1 - (yy(ii(i))) * sc2 * ss1 + (zz(ii(i))) * cc2
                    xp30 = -(xx(jj(i))) * ss1 + (yy(jj(i))) * cs1
                    yp30 = -(xx(jj(i))) * sc2 * cs1 - (yy(jj(i))) * sc2 * ss1 + (zz(jj(i))) * cc2

                    x1 = sx * xp20 + xoff
                    y1 = sy * yp20 + yoff
                    x3 = sx * xp30 + xoff
                    y3 = sy * yp30 + yoff
                    g.DrawLine(penload, x1, y1, x3, y3)

                    xxgr0(ii(i)) = x1
                    yygr0(ii(i)) = y1
                    xxgr0(jj(i)) = x3
                    yygr0(jj(i)) = y3
                    If x3 = x1 Then
                        If y3 > y1 Then theta = (3.141593 / 2)
                        If y3 < y1 Then theta = 3 * (3.141593 / 2)
                    Else

                        theta = Math.Atan2(y3 - y1, x3 - x1)

                    End If
                    fx1 = x3 - magni * Math.Cos(theta + 3.14159 / 12)
                    fy1 = y3 - magni * Math.Sin(theta + 3.14159 / 12)
                    gx1 = x3 - magni * Math.Cos(theta - 3.14159 / 12)
                    gy1 = y3 - magni * Math.Sin(theta - 3.14159 / 12)

                    g.DrawLine(penload, x3, y3, fx1, fy1)
                    g.DrawLine(penload, x3, y3, gx1, gy1)
                    '  拡大縮小の際の新しい座標
                Next i

                ' Axis lines are projected again from the stored axis points.
                For i = (ne + nf + 1) To (ne + nf + 3)
                    xp20 = -(xx(ii(i))) * ss1 + (yy(ii(i))) * cs1
                    yp20 = -(xx(ii(i))) * sc2 * cs1 - (yy(ii(i))) * sc2 * ss1 + (zz(ii(i))) * cc2
                    xp30 = -(xx(jj(i))) * ss1 + (yy(jj(i))) * cs1
                    yp30 = -(xx(jj(i))) * sc2 * cs1 - (yy(jj(i))) * sc2 * ss1 + (zz(jj(i))) * cc2


                    x1 = sx * xp20 + xoff
                    y1 = sy * yp20 + yoff
                    x3 = sx * xp30 + xoff
                    y3 = sy * yp30 + yoff

                    g.DrawLine(penzahyou, x1, y1, x3, y3)

                    If i - ne - nf = 1 Then g.DrawString("x", myfont2, Brushes.Red, x3, y3)
                    If i - ne - nf = 2 Then g.DrawString("y", myfont2, Brushes.Red, x3, y3)
                    If i - ne - nf = 3 Then g.DrawString("z", myfont2, Brushes.Red, x3, y3)
                    xxgr0(ii(i)) = x1
                    yygr0(ii(i)) = y1
                    xxgr0(jj(i)) = x3
                    yygr0(jj(i)) = y3

                Next i
                Dim pen3 As Pen
                pen3 = New Pen(Color.Black, 2)
                ' Supports use the working positions written in the member loop.
                For i = 1 To nb
                    j = ifixno(i)
                    x1 = xxgr1(j)
                    y1 = yygr1(j)
                    fx1 = x1 + magni * Math.Sin((3.14159 / 9))
                    fy1 = y1 + magni * Math.Cos((3.14159 / 9))
                    fx2 = x1 - magni * Math.Sin((3.14159 / 9))
                    fy2 = y1 + magni * Math.Cos((3.14159 / 9))

                    g.DrawLine(pen3, x1, y1, fx1, fy1)
                    g.DrawLine(pen3, fx1, fy1, fx2, fy2)
                    g.DrawLine(pen3, fx2, fy2, x1, y1)
                Next i
                pen3.Dispose()

                If nodeflag Then

                    For i = 1 To np
                        x1 = xxgr1(i)
                        y1 = yygr1(i)
                        g.DrawString(Str(i), myfont2, Brushes.Black, x1, y1)
                    Next i
                End If

                If elmflag Then
                    For i = 1 To ne
                        x1 = xxgr1(ii(i))
                        y1 = yygr1(ii(i))
                        x3 = xxgr1(jj(i))
                        y3 = yygr1(jj(i))
                        xm1 = (x1 + x3) / 2
                        ym1 = (y1 + y3) / 2
                        g.DrawString(Str(i), myfont1, Brushes.Red, xm1, ym1)
                    Next i
                End If
            End If
        End If

    End Sub

    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        ' Saves the current picture. The default name comes from the window title, and the title
        ' is set to the saved file's name so the next save suggests it.
        PictureBox1.Refresh()
        Dim fn As String        'ファイル名
        Dim fn1 As String       'ファイル拡張子


        'パス無しファイル名を取り出す
        fn = System.IO.Path.GetFileNameWithoutExtension(Me.Text)
        'パス無し拡張子部分を取り出す
        fn1 = System.IO.Path.GetExtension(Me.Text).ToUpper()
        'ファイル名に初期値を設定する
        SaveFileDialog1.FileName = fn

        'ファイルの種類の設定
        SaveFileDialog1.Filter = "JPEG(*.jpg,*.jpeg)|*.jpg;*.jpeg|ﾋﾞｯﾄﾏｯﾌﾟ(*.bmp)|*.bmp"
        '拡張子によって選択するfilterindex値を変更する
        Select Case fn1
            ' A title ending in .jpg or .jpeg preselects JPEG; anything else preselects bitmap.
            Case ".JPG", ".JPEG"
                SaveFileDialog1.FilterIndex = 1
            Case ".BMP"
                SaveFileDialog1.FilterIndex = 2
            Case Else
                SaveFileDialog1.FilterIndex = 2
        End Select
        'ダイアログボックスを表示する
        If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            'FilterIndex値ごとに保存する
            Select Case SaveFileDialog1.FilterIndex
                ' The format follows the filter the user left selected, not the extension typed.
                Case 1
                    PictureBox1.Image.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Jpeg)
                Case 2
                    PictureBox1.Image.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
                Case Else
                    MessageBox.Show("保存できません。", "MdiAppli", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            End Select
            'タイトルバーに表示されるファイル名を変更する
            Me.Text = System.IO.Path.GetFileName(SaveFileDialog1.FileName)
        End If
    End Sub


    ''' <summary>
    ''' Redraws the analysed view only from stored pixel positions, without projecting or scaling
    ''' again, so it keeps the current pan, zoom or rotation; the label menus use it to switch
    ''' numbers on and off. Stress classes come from sigmacolor, so deform must have run.
    ''' </summary>
    Private Sub deform1()

        Dim xx1 As Single, yy1 As Single, xx2 As Single, yy2 As Single, xx3 As Single, yy3 As Single
        Dim xxx1 As Single, yyy1 As Single
        Dim x1 As Single, y1 As Single, x3 As Single, y3 As Single
        Dim xm1 As Single, ym1 As Single
        Dim fx1 As Single, fx2 As Single, gy1 As Single, gy2 As Single
        Dim i As Integer, j As Integer

        '*****************************************************************************
        Dim magni As Single
        ' Arrowhead and support size in pixels, matching the pan and zoom redraws.
        magni = 0.02 * picwidth

        '  描画領域の作成
        bmp = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        PictureBox1.Image = bmp

        g = Graphics.FromImage(PictureBox1.Image)


        Dim pen0 As Pen

        pen0 = New Pen(Color.Black, 2)
        '----------------------------------------
        g.Clear(Color.White)

        ' 要素の描画
        Dim xx1a As Single, yy1a As Single, xx2a As Single, yy2a As Single
        ' Each member is drawn in its stress colour with Min/Max tags, followed by the dotted
        ' lines from the stored positions.
        For i = 1 To ne      '   応力に対する色の問題
            xx1 = xxgr0(ii(i))
            yy1 = yygr0(ii(i))
            xx2 = xxgr0(jj(i))
            yy2 = yygr0(jj(i))
            xxx1 = 1.02 * (xx1 + xx2) / 2.0
            yyy1 = (yy1 + yy2) / 2.0

            g.DrawLine(colorpen(sigmacolor(i)), xx1, yy1, xx2, yy2)
            If sigmacolor(i) = 1 Then g.DrawString("Min", myfont2, Brushes.Black, xxx1, yyy1)
            If sigmacolor(i) = cntno Then g.DrawString("Max", myfont2, Brushes.Black, xxx1, yyy1)

            g.DrawLine(pendeform, xx1, yy1, xx2, yy2)
            xx1a = xxgrn0(ii(i))
            yy1a = yygrn0(ii(i))
            xx2a = xxgrn0(jj(i))
            yy2a = yygrn0(jj(i))
            g.DrawLine(pendeform, xx1a, yy1a, xx2a, yy2a)


        Next i
        ' Arrows run from the loaded node to its stored tip, with the head computed in pixels.
        For i = ne + 1 To ne + nf
            xx1 = xxgr0(ii(i))
            yy1 = yygr0(ii(i))
            xx2 = xxgr0(jj(i))
            yy2 = yygr0(jj(i))
            g.DrawLine(penload, xx1, yy1, xx2, yy2)
            If xx2 = xx1 Then
                If yy2 > yy1 Then theta = (3.141593 / 2)
                If yy2 < yy1 Then theta = 3 * (3.141593 / 2)
            Else
                theta = Math.Atan2(yy2 - yy1, xx2 - xx1)
            End If
            fx1 = xx2 - magni * Math.Cos(theta + 3.14159 / 12)
            gy1 = yy2 - magni * Math.Sin(theta + 3.14159 / 12)
            fx2 = xx2 - magni * Math.Cos(theta - 3.14159 / 12)
            gy2 = yy2 - magni * Math.Sin(theta - 3.14159 / 12)

            g.DrawLine(penload, xx2, yy2, fx1, gy1)
            g.DrawLine(penload, xx2, yy2, fx2, gy2)
        Next i

        ' Axis lines; their positions are also copied into the working arrays.
        For i = ne + nf + 1 To ne + nf + 3
            xx1 = xxgr0(ii(i))
            yy1 = yygr0(ii(i))
            xx2 = xxgr0(jj(i))
            yy2 = yygr0(jj(i))

            g.DrawLine(penzahyou, xx1, yy1, xx2, yy2)
            If i - ne - nf = 1 Then g.DrawString("x", myfont2, Brushes.Red, xx2, yy2)
            If i - ne - nf = 2 Then g.DrawString("y", myfont2, Brushes.Red, xx2, yy2)
            If i - ne - nf = 3 Then g.DrawString("z", myfont2, Brushes.Red, xx2, yy2)

            xxgr1(ii(i)) = xx1
            yygr1(ii(i)) = yy1
            xxgr1(jj(i)) = xx2
            yygr1(jj(i)) = yy2
        Next i
        ' Support triangles point down from each supported node, as in the other redraws.
        For i = 1 To nb
            j = ifixno(i)
            xx1 = xxgr0(j)
            yy1 = yygr0(j)
            xx2 = xx1 + magni * Math.Sin((3.14159 / 9))
            yy2 = yy1 + magni * Math.Cos((3.14159 / 9))
            xx3 = xx1 - magni * Math.Sin((3.14159 / 9))
            yy3 = yy1 + magni * Math.Cos((3.14159 / 9))

            g.DrawLine(pen0, xx1, yy1, xx2, yy2)
            g.DrawLine(pen0, xx2, yy2, xx3, yy3)
            g.DrawLine(pen0, xx3, yy3, xx1, yy1)
        Next i


        ' Node and member labels come from the committed positions.
        If nodeflag Then

            For i = 1 To np
                x1 = xxgr0(i)
                y1 = yygr0(i)

                g.DrawString(Str(i), myfont2, Brushes.Black, x1, y1)

            Next i
        End If

        If elmflag Then
            For i = 1 To ne
                x1 = xxgr0(ii(i))
                y1 = yygr0(ii(i))
                x3 = xxgr0(jj(i))
                y3 = yygr0(jj(i))
                xm1 = (x1 + x3) / 2
                ym1 = (y1 + y3) / 2
                g.DrawString(Str(i), myfont1, Brushes.Red, xm1, ym1)
            Next i
        End If
    End Sub

End Class
