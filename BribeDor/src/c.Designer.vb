Partial Public Class c

    Public Shared af As String

    Public Shared ag As String

    Public Shared ah As String

    Public Shared ai As String

    Public Shared aj As String

    Public Shared ak As String

    Public Shared al As String

    Public Shared am As String

    Public Shared an As String

    Public Shared ao As String

    Public Shared ap As String

    Public Shared aq As String

    Public Shared ar As String

    Public Shared at As String

    Public Shared au As String

    Public Shared av As String

    Public Shared aw As String

    Public Shared ax As String

    Public Shared ay As String

    Public Shared az As String

    Public Shared ba As String

    Public Shared bb As String

    Public Shared bc As String

    Public Shared bd As String

    Public Shared be As String

    Public Shared bf As String

    Public Shared bg As String

    Public Shared bh As String

    Public Shared bi As String

    Public Shared bj As String

    Public Shared bk As String

    Public Shared bl As String

    Public Shared bm As String

    Public Shared bn As String

    Public Shared bo As String

    Public Shared bp As String

    Public Shared bq As String

    Public Shared br As String

    Public Shared bs As String

    Public Shared bt As String

    Public Shared bu As String

    Public Shared bv As String

    Public Shared bw As String

    Public Shared bx As String

    Public Shared bz As String

    Public Shared ca As String

    Public Shared cb As String

    Public Shared cc As String

    Public Shared cd As String

    Public Shared ce As String

    Public Shared cf As String

    Public Shared cg As String

    Public Shared ch As String

    Public Shared ci As String

    Public Shared cj As String

    Public Shared ck As String

    Public Shared cl As String

    Public Shared cm As String

    Public Shared cn As String

    Public Shared co As String

    Public Shared cp As String

    Public Shared cq As String

    Public Shared cr As String

    Public Shared cs As String

    Public Shared ct As String

    Public Shared cu As String

    Public Shared cv As String

    Public Shared cw As String

    Public Shared cx As String

    Public Shared cy As String

    Public Shared cz As String

    Public Shared da As String

    Public Shared db As String

    Public Shared dc As String

    Public Shared dd As String

    Public Shared de As String

    Public Shared df As String

    Public Shared dg As String

    Public Shared dh As String

    Public Shared di As String

    Public Shared dj As String

    Public Shared dk As String

    Public Shared dl As String

    Public Shared dm As String

    Public Shared dn As String

    Public Shared dp As String

    Public Shared dq As String

    Public Shared dr As String

    Public Shared ds As String

    Public Shared dt As String

    Public Shared du As String

    Public Shared dv As String

    Public Shared dw As String

    Public Shared dx As String

    Public Shared dy As String

    Public Shared dz As String

    Public Shared ea As String

    Public Shared eb As String

    Public Shared ec As String

    Public Shared ed As String

    Public Shared ee As String

    Public Shared ef As String

    Public Shared eg As String

    Public Shared eh As String

    Public Shared ei As String

    Public Shared ej As String

    Public Shared ek As String

    Public Shared el As String

    Public Shared em As String

    Public Shared en As String

    Public Shared eo As String

    Public Shared ep As String

    Public Shared eq As String

    Public Shared er As String

    Public Shared es As String

    Public Shared et As String

    Public Shared eu As String

    Public Shared ev As String

    Public Shared ew As String

    Public Shared ex As String

    Public Shared ey As String

    Public Shared ez As String

    Public Shared fa As String

    Public Shared fb As String

    Public Shared fc As String

    Public Shared fd As String

    Public Shared fe As String

    Public Shared ff As String

    Public Shared fg As String

    Public Shared fh As String

    Public Shared fi As String

    Public Shared fj As String

    Public Shared fk As String

    Public Shared fl As String

    Public Shared fm As String

    Public Shared fn As String

    Public Shared fo As String

    Public Shared fp As String

    Public Shared fq As String

    Public Shared fr As String

    Public Shared fs As String

    Public Shared ft As String

    Public Shared fu As String

    Public Shared fv As String

    Public Shared fw As String

    Public Shared fx As String

    Public Shared fy As String

    Public Shared fz As String

    Public Shared ga As String

    Public Shared gb As String

    Public Shared gc As String

    Public Shared gd As String

    Public Shared ge As String

    Public Shared gf As String

    Public Shared gg As String

    Public Shared gh As String

    Public Shared gi As String

    Public Shared gj As String

    Public Shared gk As String

    Public Shared gl As String

    Public Shared gm As String

    Public Shared gn As String

    Public Shared go As String

    Public Shared gp As String

    Public Shared gq As String

    Public Shared gr As String

    Public Shared gs As String

    Public Shared gt As String

    Public Shared gu As String

    Public Shared gv As String

    Public Shared gw As String

    Public Shared gx As String

    Public Shared gy As String

    Public Shared gz As String

    Public Shared ha As String

    Public Shared hb As String

    Public Shared hc As String

    Public Shared hd As String

    Public Shared he As String

    Public Shared hf As String

    Public Shared hg As String

    Public Shared hh As String

    Public Shared hj As String

    Public Shared hk As String

    Public Shared hl As String

    Public Shared hm As String

    Public Shared hn As String

    Public Shared ho As String

    Public Shared hp As String

    Public Shared hq As String

    Public Shared hr As String

    Public Shared hs As String

    Public Shared ht As String

    Public Shared hu As String

    Public Shared hv As String

    Public Shared hw As String

    Public Shared hx As String

    Public Shared hy As String

    Public Shared hz As String

    Public Shared ia As String

    Public Shared ib As String

    Public Shared ic As String

    Public Shared id As String

    Public Shared ie As String

    Public Shared ig As String

    Public Shared ih As String

    Public Shared ii As String

    Public Shared ij As String

    Public Shared ik As String

    Public Shared il As String

    Public Shared im As String

    Public Shared io As String

    Public Shared ip As String

    Public Shared iq As String

    Public Shared ir As String

    Public Shared it As String

    Public Shared iu As String

    Public Shared iv As String

    Public Shared iw As String

    Public Shared ix As String

    Public Shared iy As String

    Public Shared iz As String

    Public Shared ja As String

    Public Shared jb As String

    Public Shared jc As String

    Public Shared jd As String

    Public Shared je As String

    Public Shared jf As String

    Public Shared jg As String

    Public Shared jh As String

    Public Shared ji As String

    Public Shared jj As String

    Public Shared jk As String

    Public Shared jl As String

    Public Shared jm As String

    Public Shared jn As String

    Public Shared jo As String

    Public Shared jp As String

    Public Shared jq As String

    Public Shared jr As String

    Public Shared js As String

    Public Shared jt As String

    Public Shared ju As String

    Public Shared jv As String

    Public Shared jw As String

    Public Shared jx As String

    Public Shared jy As String

    Public Shared jz As String

    Public Shared ka As String

    Public Shared kb As String

    Public Shared kc As String

    Public Shared kd As String

    Public Shared ke As String

    Public Shared kf As String

    Public Shared kg As String

    Public Shared kh As String

    Public Shared ki As String

    Public Shared kj As String

    Public Shared kk As String

    Public Shared kl As String

    Public Shared km As String

    Public Shared kn As String

    Public Shared ko As String

    Public Shared kp As String

    Public Shared kq As String

    Public Shared kr As String

    Public Shared ks As String

    Public Shared kt As String

    Public Shared ku As String

    Public Shared kv As String

    Public Shared kw As String

    Public Shared kx As String

    Public Shared ky As String

    Public Shared kz As String

    Public Shared la As String

    Public Shared lb As String

    Public Shared lc As String

    Public Shared ld As String

    Public Shared le As String

    Public Shared lf As String

    Public Shared lg As String

    Public Shared lh As String

    Public Shared li As String

    Public Shared lj As String

    Public Shared lk As String

    Public Shared ll As String

    Public Shared lm As String

    Public Shared ln As String

    Public Shared lp As String

    Public Shared lq As String

    Public Shared lr As String

    Public Shared ls As String

    Public Shared lt As String

    Public Shared lu As String

    Public Shared lv As String

    Public Shared lw As String

    Public Shared lx As String

    Public Shared ly As String

    Public Shared lz As String

    Public Shared ma As String

    Public Shared mb As String

    Public Shared mc As String

    Public Shared md As String

    Public Shared [me] As String

    Public Shared mf As String

    Public Shared mg As String

    Public Shared mh As String

    Public Shared mi As String

    Public Shared mj As String

    Public Shared mk As String

    Public Shared ml As String

    Public Shared mm As String

    Public Shared mn As String

    Public Shared mo As String

    Public Shared mp As String

    Public Shared mq As String

    Public Shared mr As String

    Public Shared ms As String

    Public Shared mt As String

    Public Shared mu As String

    Public Shared mv As String

    Public Shared mw As String

    Public Shared mx As String

    Public Shared my As String

    Public Shared mz As String

    Public Shared na As String

    Public Shared nb As String

    Public Shared nc As String

    Public Shared nd As String

    Public Shared ne As String

    Public Shared nf As String

    Public Shared ng As String

    Public Shared nh As String

    Public Shared ni As String

    Public Shared nj As String

    Public Shared nk As String

    Public Shared nl As String

    Public Shared nm As String

    Public Shared nn As String

    Public Shared no As String

    Public Shared np As String

    Public Shared nq As String

    Public Shared nr As String

    Public Shared ns As String


    Public Shared nu As String

    Public Shared nv As String

    Public Shared nw As String

    Public Shared nx As String

    Public Shared ny As String

    Public Shared nz As String

    Public Shared oa As String

    Public Shared ob As String

    Public Shared oc As String

    Public Shared od As String

    Public Shared oe As String

    Public Shared [of] As String

    Public Shared og As String

    Public Shared oh As String

    Public Shared oi As String

    Public Shared oj As String

    Public Shared ok As String

    Public Shared ol As String

    Public Shared om As String

    Public Shared oo As String

    Public Shared op As String

    Public Shared oq As String

    Public Shared os As String

    Public Shared ot As String

    Public Shared ou As String

    Public Shared ov As String

    Public Shared ow As String

    Public Shared ox As String

    Public Shared oy As String

    Public Shared oz As String

    Public Shared pa As String

    Public Shared pb As String

    Public Shared pc As String

    Public Shared pd As String

    Public Shared pe As String

    Public Shared pf As String

    Public Shared pg As String

    Public Shared ph As String

    Public Shared pi As String

    Public Shared pj As String

    Public Shared pk As String

    Public Shared pl As String

    Public Shared pm As String

    Public Shared pn As String

    Public Shared po As String

    Public Shared pp As String

    Public Shared pq As String

    Public Shared pr As String

    Public Shared ps As String

    Public Shared pt As String

    Public Shared pu As String

    Public Shared pv As String

    Public Shared pw As String

    Public Shared px As String

    Public Shared py As String

    Public Shared pz As String

    Public Shared qa As String

    Public Shared qb As String

    Public Shared qc As String

    Public Shared qd As String

    Public Shared qe As String

    Public Shared qf As String

    Public Shared qg As String

    Public Shared qh As String

    Public Shared qi As String

    Public Shared qj As String

    Public Shared qk As String

    Public Shared ql As String

    Public Shared qm As String

    Public Shared qn As String

    Public Shared qo As String

    Public Shared qp As String

    Public Shared qq As String

    Public Shared qr As String

    Public Shared qs As String

    Public Shared qt As String

    Public Shared qu As String

    Public Shared qv As String

    Public Shared qw As String

    Public Shared qx As String

    Public Shared qy As String

    Public Shared qz As String

    Public Shared ra As String

    Public Shared rb As String

    Public Shared rc As String

    Public Shared rd As String

    Public Shared re As String

    Public Shared rf As String

    Public Shared rg As String

    Public Shared rh As String

    Public Shared ri As String

    Public Shared rj As String

    Public Shared rk As String

    Public Shared rl As String

    Public Shared rm As String

    Public Shared rn As String

    Public Shared ro As String

    Public Shared rp As String

    Public Shared rq As String

    Public Shared rr As String

    Public Shared rs As String

    Public Shared rt As String

    Public Shared ru As String

    Public Shared rv As String

    Public Shared rw As String

    Public Shared rx As String

    Public Shared ry As String

    Public Shared rz As String

    Public Shared sa As String

    Public Shared sb As String

    Public Shared sc As String

    Public Shared sd As String

    Public Shared se As String

    Public Shared sf As String

    Public Shared sg As String

    Public Shared sh As String

    Public Shared si As String

    Public Shared sj As String

    Public Shared sk As String

    Public Shared sl As String

    Public Shared sm As String

    Public Shared sn As String

    Public Shared so As String

    Public Shared sp As String

    Public Shared sq As String

    Public Shared sr As String

    Public Shared ss As String


    Public Shared su As String

    Public Shared sv As String

    Public Shared sw As String

    Public Shared sx As String

    Public Shared sy As String

    Public Shared sz As String

    Public Shared ta As String

    Public Shared tb As String

    Public Shared tc As String

    Public Shared td As String

    Public Shared te As String

    Public Shared tf As String

    Public Shared tg As String

    Public Shared th As String

    Public Shared ti As String

    Public Shared tj As String

    Public Shared tk As String

    Public Shared tl As String

    Public Shared tm As String

    Public Shared tn As String

    Public Shared [to] As String

    Public Shared tp As String

    Public Shared tq As String

    Public Shared tr As String

    Public Shared ts As String

    Public Shared tt As String

    Public Shared tu As String

    Public Shared tv As String

    Public Shared tw As String

    Public Shared tx As String

    Public Shared ty As String

    Public Shared tz As String

    Public Shared ua As String

    Public Shared ub As String

    Public Shared uc As String

    Public Shared ud As String

    Public Shared ue As String

    Public Shared uf As String

    Public Shared ug As String

    Public Shared uh As String

    Public Shared ui As String

    Public Shared uj As String

    Public Shared uk As String

    Public Shared ul As String

    Public Shared um As String

    Public Shared un As String

    Public Shared uo As String

    Public Shared up As String

    Public Shared uq As String

    Public Shared ur As String

    Public Shared us As String

    Public Shared ut As String

    Public Shared uu As String

    Public Shared uv As String

    Public Shared uw As String

    Public Shared ux As String

    Public Shared uy As String

    Public Shared uz As String

    Public Shared va As String

    Public Shared vb As String

    Public Shared vc As String

    Public Shared vd As String

    Public Shared ve As String

    Public Shared vf As String

    Public Shared vg As String

    Public Shared vh As String

    Public Shared vi As String

    Public Shared vj As String

    Public Shared vk As String

    Public Shared vl As String

    Public Shared vm As String

    Public Shared vn As String

    Public Shared vo As String

    Public Shared vp As String

    Public Shared vq As String

    Public Shared vr As String

    Public Shared vs As String

    Public Shared vt As String

    Public Shared vu As String

    Public Shared vv As String

    Public Shared vw As String

    Public Shared vx As String

    Public Shared vy As String

    Public Shared vz As String

    Public Shared wa As String

    Public Shared wb As String

    Public Shared wc As String

    Public Shared wd As String

    Public Shared we As String

    Public Shared wf As String

    Public Shared wg As String

    Public Shared wh As String

    Public Shared wi As String

    Public Shared wj As String

    Public Shared wk As String

    Public Shared wl As String

    Public Shared wm As String

    Public Shared wn As String

    Public Shared wo As String

    Public Shared wp As String

    Public Shared wq As String

    Public Shared wr As String

    Public Shared ws As String

    Public Shared wt As String

    Public Shared wu As String

    Public Shared wv As String

    Public Shared ww As String

    Public Shared wx As String

    Public Shared wy As String

    Public Shared wz As String

    Public Shared xa As String

    Public Shared xb As String

    Public Shared xc As String

    Public Shared xd As String

    Public Shared xe As String

    Public Shared xf As String

    Public Shared xg As String

    Public Shared xh As String

    Public Shared xi As String

    Public Shared xj As String

    Public Shared xk As String

    Public Shared xl As String

    Public Shared xm As String

    Public Shared xn As String

    Public Shared xo As String

    Public Shared xp As String

    Public Shared xq As String

    Public Shared xr As String

    Public Shared xs As String

    Public Shared xt As String

    Public Shared xu As String

    Public Shared xv As String

    Public Shared xw As String

    Public Shared xx As String

    Public Shared xy As String

    Public Shared xz As String

    Public Shared ya As String

    Public Shared yb As String

    Public Shared yc As String

    Public Shared yd As String

    Public Shared ye As String

    Public Shared yf As String

    Public Shared yg As String

    Public Shared yh As String

    Public Shared yi As String

    Public Shared yj As String

    Public Shared yk As String

    Public Shared yl As String

    Public Shared ym As String

    Public Shared yn As String

    Public Shared yo As String

    Public Shared yp As String

    Public Shared yq As String

    Public Shared yr As String

    Public Shared ys As String

    Public Shared yt As String

    Public Shared yu As String

    Public Shared yv As String

    Public Shared yw As String

    Public Shared yx As String

    Public Shared yy As String

    Public Shared yz As String

    Public Shared za As String

    Public Shared zb As String

    Public Shared zc As String

    Public Shared zd As String

    Public Shared ze As String

    Public Shared zf As String

    Public Shared zg As String

    Public Shared zh As String

    Public Shared zi As String

    Public Shared zj As String

    Public Shared zk As String

    Public Shared zl As String

    Public Shared zm As String

    Public Shared zn As String

    Public Shared zo As String

    Public Shared zp As String

    Public Shared zq As String

    Public Shared zr As String

    Public Shared zs As String

    Public Shared zt As String

    Public Shared zu As String

    Public Shared zv As String

    Public Shared zw As String

    Public Shared zx As String

    Public Shared zy As String

    Public Shared zz As String

    Public Shared aaa As String

    Public Shared aab As String

    Public Shared aac As String

    Public Shared aad As String

    Public Shared aae As String

    Public Shared aaf As String

    Public Shared aag As String

    Public Shared aah As String

    Public Shared aai As String

    Public Shared aaj As String

    Public Shared aak As String

    Public Shared aal As String

    Public Shared aam As String

    Public Shared aan As String

    Public Shared aao As String

    Public Shared aap As String

    Public Shared aaq As String

    Public Shared aar As String

    Public Shared aas As String

    Public Shared aat As String

    Public Shared aau As String

    Public Shared aav As String

    Public Shared aaw As String

    Public Shared aax As String

    Public Shared aay As String

    Public Shared aaz As String

    Public Shared aba As String

    Public Shared abb As String

    Public Shared abc As String

    Public Shared abd As String

    Public Shared abe As String

    Public Shared abf As String

    Public Shared abg As String

    Public Shared abh As String

    Public Shared abi As String

    Public Shared abj As String

    Public Shared abk As String

    Public Shared abl As String

    Public Shared abm As String

    Public Shared abn As String

    Public Shared abo As String

    Public Shared abp As String

    Public Shared abq As String

    Public Shared abr As String

    Public Shared abs As String

    Public Shared abt As String

    Public Shared abu As String

    Public Shared abv As String

    Public Shared abw As String

    Public Shared abx As String

    Public Shared aby As String

    Public Shared abz As String

    Public Shared aca As String

    Public Shared acb As String

    Public Shared acc As String

    Public Shared acd As String

    Public Shared ace As String

    Public Shared acf As String

    Public Shared acg As String

    Public Shared ach As String

    Public Shared aci As String

    Public Shared acj As String

    Public Shared ack As String

    Public Shared acl As String

    Public Shared acm As String

    Public Shared acn As String

    Public Shared aco As String

    Public Shared acp As String

    Public Shared acq As String

    Public Shared acr As String

    Public Shared acs As String

    Public Shared act As String

    Public Shared acu As String

    Public Shared acv As String

    Public Shared acw As String

    Public Shared acx As String

    Public Shared acy As String

    Public Shared acz As String

    Public Shared ada As String

    Public Shared adb As String

    Public Shared adc As String

    Public Shared ade As String

    Public Shared adf As String

    Public Shared adg As String

    Public Shared adh As String

    Public Shared adi As String

    Public Shared adj As String

    Public Shared adk As String

    Public Shared adl As String

    Public Shared adm As String

    Public Shared adn As String

    Public Shared ado As String

    Public Shared adp As String

    Public Shared adq As String

    Public Shared adr As String

    Public Shared ads As String

    Public Shared adt As String

    Public Shared adu As String

    Public Shared adv As String

    Public Shared adw As String

    Public Shared adx As String

    Public Shared ady As String

    Public Shared adz As String

    Public Shared aea As String

    Public Shared aeb As String

    Public Shared aec As String

    Public Shared aed As String

    Public Shared aee As String

    Public Shared aef As String

    Public Shared aeg As String

    Public Shared aeh As String

    Public Shared aei As String

    Public Shared aej As String

    Public Shared aek As String

    Public Shared ael As String

    Public Shared aem As String

    Public Shared aen As String

    Public Shared aeo As String

    Public Shared aep As String

    Public Shared aeq As String

    Public Shared aer As String

    Public Shared aes As String

    Public Shared aet As String

    Public Shared aeu As String

    Public Shared aev As String

    Public Shared aew As String

    Public Shared aex As String

    Public Shared aey As String

    Public Shared aez As String

    Public Shared afa As String

    Public Shared afb As String

    Public Shared afc As String

    Public Shared afd As String

    Public Shared afe As String

    Public Shared aff As String

    Public Shared afg As String

    Public Shared afh As String

    Public Shared afi As String

    Public Shared afj As String

    Public Shared afk As String

    Public Shared afl As String

    Public Shared afm As String

    Public Shared afn As String

    Public Shared afo As String

    Public Shared afp As String

    Public Shared afq As String

    Public Shared afr As String

    Public Shared afs As String

    Public Shared aft As String

    Public Shared afu As String

    Public Shared afv As String

    Public Shared afw As String

    Public Shared afx As String

    Public Shared afy As String

    Public Shared afz As String

    Public Shared aga As String

    Public Shared agb As String

    Public Shared agc As String

    Public Shared agd As String

    Public Shared age As String

    Public Shared agf As String

    Public Shared agg As String

    Public Shared agh As String

    Public Shared agi As String

    Public Shared agj As String

    Public Shared agk As String

    Public Shared agl As String

    Public Shared agm As String

    Public Shared agn As String

    Public Shared ago As String

    Public Shared agp As String

    Public Shared agq As String

    Public Shared agr As String

    Public Shared ags As String

    Public Shared agt As String

    Public Shared agu As String

    Public Shared agv As String

    Public Shared agw As String

    Public Shared agx As String

    Public Shared agy As String

    Public Shared agz As String

    Public Shared aha As String

    Public Shared ahb As String

    Public Shared ahc As String

    Public Shared ahd As String

    Public Shared ahe As String

    Public Shared ahf As String

    Public Shared ahg As String

    Public Shared ahh As String

    Public Shared ahi As String

    Public Shared ahj As String

    Public Shared ahk As String

    Public Shared ahl As String

    Public Shared ahm As String

    Public Shared ahn As String

    Public Shared aho As String

    Public Shared ahp As String

    Public Shared ahq As String

    Public Shared ahr As String

    Public Shared ahs As String

    Public Shared aht As String

    Public Shared ahu As String

    Public Shared ahv As String

    Public Shared ahw As String

    Public Shared ahx As String

    Public Shared ahy As String

    Public Shared ahz As String

    Public Shared aia As String

    Public Shared aib As String

    Public Shared aic As String

    Public Shared aid As String

    Public Shared aie As String

    Public Shared aif As String

    Public Shared aig As String

    Public Shared aih As String

    Public Shared aii As String

    Public Shared aij As String

    Public Shared aik As String

    Public Shared ail As String

    Public Shared aim As String

    Public Shared ain As String

    Public Shared aio As String

    Public Shared aip As String

    Public Shared aiq As String

    Public Shared air As String

    Public Shared ais As String

    Public Shared ait As String

    Public Shared aiu As String

    Public Shared aiv As String

    Public Shared aiw As String

    Public Shared aix As String

    Public Shared aiy As String

    Public Shared aiz As String

    Public Shared aja As String

    Public Shared ajb As String

    Public Shared ajc As String

    Public Shared ajd As String

    Public Shared aje As String

    Public Shared ajf As String

    Public Shared ajg As String

    Public Shared ajh As String

    Public Shared aji As String

    Public Shared ajj As String

    Public Shared ajk As String

    Public Shared ajl As String

    Public Shared ajm As String

    Public Shared ajn As String

    Public Shared ajo As String

    Public Shared ajp As String

    Public Shared ajq As String

    Public Shared ajr As String

    Public Shared ajs As String

    Public Shared ajt As String

    Public Shared aju As String

    Public Shared ajv As String

    Public Shared ajw As String

    Public Shared ajx As String

    Public Shared ajy As String

    Public Shared ajz As String

    Public Shared aka As String

    Public Shared akb As String

    Public Shared akc As String

    Public Shared akd As String

    Public Shared ake As String

    Public Shared akf As String

    Public Shared akg As String

    Public Shared akh As String

    Public Shared aki As String

    Public Shared akj As String

    Public Shared akk As String

    Public Shared akl As String

    Public Shared akm As String

    Public Shared akn As String

    Public Shared ako As String

    Public Shared akp As String

    Public Shared akq As String

    Public Shared akr As String

    Public Shared aks As String

    Public Shared akt As String

    Public Shared aku As String

    Public Shared akv As String

    Public Shared akw As String

    Public Shared akx As String

    Public Shared aky As String

    Public Shared akz As String

    Public Shared ala As String

    Public Shared alb As String

    Public Shared alc As String

    Public Shared ald As String

    Public Shared ale As String

    Public Shared alf As String

    Public Shared alg As String

    Public Shared alh As String

    Public Shared ali As String

    Public Shared alj As String

    Public Shared alk As String

    Public Shared all As String

    Public Shared alm As String

    Public Shared aln As String

    Public Shared alo As String

    Public Shared alp As String

    Public Shared alq As String

    Public Shared alr As String

    Public Shared als As String

    Public Shared alt As String

    Public Shared alu As String

    Public Shared alv As String

    Public Shared alw As String

    Public Shared alx As String

    Public Shared aly As String

    Public Shared alz As String

    Public Shared ama As String

    Public Shared amb As String

    Public Shared amc As String

    Public Shared amd As String

    Public Shared ame As String

    Public Shared amf As String

    Public Shared amg As String

    Public Shared amh As String

    Public Shared ami As String

    Public Shared amj As String

    Public Shared amk As String

    Public Shared aml As String

    Public Shared amm As String

    Public Shared amn As String

    Public Shared amo As String

    Public Shared amp As String

    Public Shared amq As String

    Public Shared amr As String

    Public Shared ams As String

    Public Shared amt As String

    Public Shared amu As String

    Public Shared amv As String

    Public Shared amw As String

    Public Shared amx As String

    Public Shared amy As String

    Public Shared amz As String

    Public Shared ana As String

    Public Shared anb As String

    Public Shared anc As String

    Public Shared ane As String

    Public Shared anf As String

    Public Shared ang As String

    Public Shared anh As String

    Public Shared ani As String

    Public Shared anj As String

    Public Shared ank As String

    Public Shared anl As String

    Public Shared anm As String

    Public Shared ann As String

    Public Shared ano As String

    Public Shared anp As String

    Public Shared anq As String

    Public Shared anr As String

    Public Shared ans As String

    Public Shared ant As String

    Public Shared anu As String

    Public Shared anv As String

    Public Shared anw As String

    Public Shared anx As String

    Public Shared any As String

    Public Shared anz As String

    Public Shared aoa As String

    Public Shared aob As String

    Public Shared aoc As String

    Public Shared aod As String

    Public Shared aoe As String

    Public Shared aof As String

    Public Shared aog As String

    Public Shared aoh As String

    Public Shared aoi As String

    Public Shared aoj As String

    Public Shared aok As String

    Public Shared aol As String

    Public Shared aom As String

    Public Shared aon As String

    Public Shared aoo As String

    Public Shared aop As String

    Public Shared aoq As String

    Public Shared aor As String

    Public Shared aos As String

    Public Shared aot As String

    Public Shared aou As String

    Public Shared aov As String

    Public Shared aow As String

    Public Shared aox As String

    Public Shared aoy As String

    Public Shared aoz As String

    Public Shared apa As String

    Public Shared apb As String

    Public Shared apc As String

    Public Shared apd As String

    Public Shared ape As String

    Public Shared apf As String

    Public Shared apg As String

    Public Shared aph As String

    Public Shared api As String

    Public Shared apj As String

    Public Shared apk As String

    Public Shared apl As String

    Public Shared apm As String

    Public Shared apn As String

    Public Shared apo As String

    Public Shared app As String

    Public Shared apq As String

    Public Shared apr As String

    Public Shared aps As String

    Public Shared apt As String

    Public Shared apu As String

    Public Shared apv As String

    Public Shared apw As String

    Public Shared apx As String

    Public Shared apy As String

    Public Shared apz As String

    Public Shared aqa As String

    Public Shared aqb As String

    Public Shared aqc As String

    Public Shared aqd As String

    Public Shared aqe As String

    Public Shared aqf As String

    Public Shared aqg As String

    Public Shared aqh As String

    Public Shared aqi As String

    Public Shared aqj As String

    Public Shared aqk As String

    Public Shared aql As String

    Public Shared aqm As String

    Public Shared aqn As String

    Public Shared aqo As String

    Public Shared aqp As String

    Public Shared aqq As String

    Public Shared aqr As String

    Public Shared aqs As String

    Public Shared aqt As String

    Public Shared aqu As String

    Public Shared aqv As String

    Public Shared aqw As String

    Public Shared aqx As String

    Public Shared aqy As String

    Public Shared aqz As String

    Public Shared ara As String

    Public Shared arb As String

    Public Shared arc As String

    Public Shared ard As String

    Public Shared are As String

    Public Shared arf As String

    Public Shared arg As String

    Public Shared arh As String

    Public Shared ari As String

    Public Shared arj As String

    Public Shared ark As String

    Public Shared arl As String

    Public Shared arm As String

    Public Shared arn As String

    Public Shared aro As String

    Public Shared arp As String

    Public Shared arq As String

    Public Shared arr As String

    Public Shared ars As String

    Public Shared art As String

    Public Shared aru As String

    Public Shared arv As String

    Public Shared arw As String

    Public Shared arx As String

    Public Shared ary As String

    Public Shared arz As String

    Public Shared asa As String

    Public Shared asb As String

    Public Shared asc As String

    Public Shared asd As String

    Public Shared ase As String

    Public Shared asf As String

    Public Shared asg As String

    Public Shared ash As String

    Public Shared asi As String

    Public Shared asj As String

    Public Shared ask As String

    Public Shared asl As String

    Public Shared asm As String

    Public Shared asn As String

    Public Shared aso As String

    Public Shared asp As String

    Public Shared asq As String

    Public Shared asr As String

    Public Shared ass As String

    Public Shared ast As String

    Public Shared asu As String

    Public Shared asv As String

    Public Shared asw As String

    Public Shared asx As String

    Public Shared asy As String

    Public Shared asz As String

    Public Shared ata As String

    Public Shared atb As String

    Public Shared atc As String

    Public Shared atd As String

    Public Shared ate As String

    Public Shared atf As String

    Public Shared atg As String

    Public Shared ath As String

    Public Shared ati As String

    Public Shared atj As String

    Public Shared atk As String

    Public Shared atl As String

    Public Shared atm As String

    Public Shared atn As String

    Public Shared ato As String

    Public Shared atp As String

    Public Shared atq As String

    Public Shared atr As String

    Public Shared ats As String

    Public Shared att As String

    Public Shared atu As String

    Public Shared atv As String

    Public Shared atw As String

    Public Shared atx As String

    Public Shared aty As String

    Public Shared atz As String

    Public Shared aua As String

    Public Shared aub As String

    Public Shared auc As String

    Public Shared aud As String

    Public Shared aue As String

    Public Shared auf As String

    Public Shared aug As String

    Public Shared auh As String

    Public Shared aui As String

    Public Shared auj As String

    Public Shared auk As String

    Public Shared aul As String

    Public Shared aum As String

    Public Shared aun As String

    Public Shared auo As String

    Public Shared aup As String

    Public Shared auq As String

    Public Shared aur As String

    Public Shared aus As String

    Public Shared aut As String

    Public Shared auu As String

    Public Shared auv As String

    Public Shared auw As String

    Public Shared aux As String

    Public Shared auy As String

    Public Shared auz As String

    Public Shared ava As String

    Public Shared avb As String

    Public Shared avc As String

    Public Shared avd As String

    Public Shared ave As String

    Public Shared avf As String

    Public Shared avg As String

    Public Shared avh As String

    Public Shared avi As String

    Public Shared avj As String

    Public Shared avk As String

    Public Shared avl As String

    Public Shared avm As String

    Public Shared avn As String

    Public Shared avo As String

    Public Shared avp As String

    Public Shared avq As String

    Public Shared avr As String

    Public Shared avs As String

    Public Shared avt As String

    Public Shared avu As String

    Public Shared avv As String

    Public Shared avw As String

    Public Shared avx As String

    Public Shared avy As String

    Public Shared avz As String

    Public Shared awa As String

    Public Shared awb As String

    Public Shared awc As String

    Public Shared awd As String

    Public Shared awe As String

    Public Shared awf As String

    Public Shared awg As String

    Public Shared awh As String

    Public Shared awi As String

    Public Shared awj As String

    Public Shared awk As String

    Public Shared awl As String

    Public Shared awm As String

    Public Shared awn As String

    Public Shared awo As String

    Public Shared awp As String

    Public Shared awq As String

    Public Shared awr As String

    Public Shared aws As String

    Public Shared awt As String

    Public Shared awu As String

    Public Shared awv As String

    Public Shared aww As String

    Public Shared awx As String

    Public Shared awy As String

    Public Shared awz As String

    Public Shared axa As String

    Public Shared axb As String

    Public Shared axc As String

    Public Shared axd As String

    Public Shared axe As String

    Public Shared axf As String

    Public Shared axg As String

    Public Shared axh As String

    Public Shared axi As String

    Public Shared axj As String

    Public Shared axk As String

    Public Shared axl As String

    Public Shared axm As String

    Public Shared axn As String

    Public Shared axo As String

    Public Shared axp As String

    Public Shared axq As String

    Public Shared axr As String

    Public Shared axs As String

    Public Shared axt As String

    Public Shared axu As String

    Public Shared axv As String

    Public Shared axw As String

    Public Shared axx As String

    Public Shared axy As String

    Public Shared axz As String

    Public Shared aya As String

    Public Shared ayb As String

    Public Shared ayc As String

    Public Shared ayd As String

    Public Shared aye As String

    Public Shared ayf As String

    Public Shared ayg As String

    Public Shared ayh As String

    Public Shared ayi As String

    Public Shared ayj As String

    Public Shared ayk As String

    Public Shared ayl As String

    Public Shared aym As String

    Public Shared ayn As String

    Public Shared ayo As String

    Public Shared ayp As String

    Public Shared ayq As String

    Public Shared ayr As String

    Public Shared ays As String

    Public Shared ayt As String

    Public Shared ayu As String

    Public Shared ayv As String

    Public Shared ayw As String

    Public Shared ayx As String

    Public Shared ayy As String

    Public Shared ayz As String

    Public Shared aza As String

    Public Shared azb As String

    Public Shared azc As String

    Public Shared azd As String

    Public Shared aze As String

    Public Shared azf As String

    Public Shared azg As String

    Public Shared azh As String

    Public Shared azi As String

    Public Shared azj As String

    Public Shared azk As String

    Public Shared azl As String

    Public Shared azm As String

    Public Shared azn As String

    Public Shared azo As String

    Public Shared azp As String

    Public Shared azq As String

    Public Shared azr As String

    Public Shared azs As String

    Public Shared azt As String

    Public Shared azu As String

    Public Shared azv As String

    Public Shared azw As String

    Public Shared azx As String

    Public Shared azy As String

    Public Shared azz As String

    Public Shared baa As String

    Public Shared bab As String

    Public Shared bac As String

    Public Shared bad As String

    Public Shared bae As String

    Public Shared baf As String

    Public Shared bag As String

    Public Shared bah As String

    Public Shared bai As String

    Public Shared baj As String

    Public Shared bak As String

    Public Shared bal As String

    Public Shared bam As String

    Public Shared ban As String

    Public Shared bao As String

    Public Shared bap As String

    Public Shared baq As String

    Public Shared bar As String

    Public Shared bas As String

    Public Shared bat As String

    Public Shared bau As String

    Public Shared bav As String

    Public Shared baw As String

    Public Shared bax As String

    Public Shared bay As String

    Public Shared baz As String

    Public Shared bba As String

    Public Shared bbb As String

    Public Shared bbc As String

    Public Shared bbd As String

    Public Shared bbe As String

    Public Shared bbf As String

    Public Shared bbg As String

    Public Shared bbh As String

    Public Shared bbi As String

    Public Shared bbj As String

    Public Shared bbk As String

    Public Shared bbl As String

    Public Shared bbm As String

    Public Shared bbn As String

    Public Shared bbo As String

    Public Shared bbp As String

    Public Shared bbq As String

    Public Shared bbr As String

    Public Shared bbs As String

    Public Shared bbt As String

    Public Shared bbu As String

    Public Shared bbv As String

    Public Shared bbw As String

    Public Shared bbx As String

    Public Shared bby As String

    Public Shared bbz As String

    Public Shared bca As String

    Public Shared bcb As String

    Public Shared bcc As String

    Public Shared bcd As String

    Public Shared bce As String

    Public Shared bcf As String

    Public Shared bcg As String

    Public Shared bch As String

    Public Shared bci As String

    Public Shared bcj As String

    Public Shared bck As String

    Public Shared bcl As String

    Public Shared bcm As String

    Public Shared bcn As String

    Public Shared bco As String

    Public Shared bcp As String

    Public Shared bcq As String

    Public Shared bcr As String

    Public Shared bcs As String

    Public Shared bct As String

    Public Shared bcu As String

    Public Shared bcv As String

    Public Shared bcw As String

    Public Shared bcx As String

    Public Shared bcy As String

    Public Shared bcz As String

    Public Shared bda As String

    Public Shared bdb As String

    Public Shared bdc As String

    Public Shared bdd As String

    Public Shared bde As String

    Public Shared bdf As String

    Public Shared bdg As String

    Public Shared bdh As String

    Public Shared bdi As String

    Public Shared bdj As String

    Public Shared bdk As String

    Public Shared bdl As String

    Public Shared bdm As String

    Public Shared bdn As String

    Public Shared bdo As String

    Public Shared bdp As String

    Public Shared bdq As String

    Public Shared bdr As String

    Public Shared bds As String

    Public Shared bdt As String

    Public Shared bdu As String

    Public Shared bdv As String

    Public Shared bdw As String

    Public Shared bdx As String

    Public Shared bdy As String

    Public Shared bdz As String

    Public Shared bea As String

    Public Shared beb As String

    Public Shared bec As String

    Public Shared bed As String

    Public Shared bee As String

    Public Shared bef As String

    Public Shared beg As String

    Public Shared beh As String

    Public Shared bei As String

    Public Shared bej As String

    Public Shared bek As String

    Public Shared bel As String

    Public Shared bem As String

    Public Shared ben As String

    Public Shared beo As String

    Public Shared bep As String

    Public Shared beq As String

    Public Shared ber As String

    Public Shared bes As String

    Public Shared bet As String

    Public Shared beu As String

    Public Shared bev As String

    Public Shared bew As String

    Public Shared bex As String

    Public Shared bey As String

    Public Shared bez As String

    Public Shared bfa As String

    Public Shared bfb As String

    Public Shared bfc As String

    Public Shared bfd As String

    Public Shared bfe As String

    Public Shared bff As String

    Public Shared bfg As String

    Public Shared bfh As String

    Public Shared bfi As String

    Public Shared bfj As String

    Public Shared bfk As String

    Public Shared bfl As String

    Public Shared bfm As String

    Public Shared bfn As String

    Public Shared bfo As String

    Public Shared bfp As String

    Public Shared bfq As String

    Public Shared bfr As String

    Public Shared bfs As String

    Public Shared bft As String

    Public Shared bfu As String

    Public Shared bfv As String

    Public Shared bfw As String

    Public Shared bfx As String

    Public Shared bfy As String

    Public Shared bfz As String

    Public Shared bga As String

    Public Shared bgb As String

    Public Shared bgc As String

    Public Shared bgd As String

    Public Shared bge As String

    Public Shared bgf As String

    Public Shared bgg As String

    Public Shared bgh As String

    Public Shared bgi As String

    Public Shared bgj As String

    Public Shared bgk As String

    Public Shared bgl As String

    Public Shared bgm As String

    Public Shared bgn As String

    Public Shared bgo As String

    Public Shared bgp As String

    Public Shared bgq As String

    Public Shared bgr As String

    Public Shared bgs As String

    Public Shared bgt As String

    Public Shared bgu As String

    Public Shared bgv As String

    Public Shared bgw As String

    Public Shared bgx As String

    Public Shared bgy As String

    Public Shared bgz As String

    Public Shared bha As String

    Public Shared bhb As String

    Public Shared bhc As String

    Public Shared bhd As String

    Public Shared bhe As String

    Public Shared bhf As String

    Public Shared bhg As String

    Public Shared bhh As String

    Public Shared bhi As String

    Public Shared bhj As String

    Public Shared bhk As String

    Public Shared bhl As String

    Public Shared bhm As String

    Public Shared bhn As String

    Public Shared bho As String

    Public Shared bhp As String

    Public Shared bhq As String

    Public Shared bhr As String

    Public Shared bhs As String

    Public Shared bht As String

    Public Shared bhu As String

    Public Shared bhv As String

    Public Shared bhw As String

    Public Shared bhx As String

    Public Shared bhy As String

    Public Shared bhz As String

    Public Shared bia As String

    Public Shared bib As String

    Public Shared bic As String

    Public Shared bid As String

    Public Shared bie As String

    Public Shared bif As String

    Public Shared big As String

    Public Shared bih As String

    Public Shared bii As String

    Public Shared bij As String

    Public Shared bik As String

    Public Shared bil As String

    Public Shared bim As String

    Public Shared bin As String

    Public Shared bio As String

    Public Shared bip As String

    Public Shared biq As String

    Public Shared bir As String

    Public Shared bis As String

    Public Shared bit As String

    Public Shared biu As String

    Public Shared biv As String

    Public Shared biw As String

    Public Shared bix As String

    Public Shared biy As String

    Public Shared biz As String

    Public Shared bja As String

    Public Shared bjb As String

    Public Shared bjc As String

    Public Shared bjd As String

    Public Shared bje As String

    Public Shared bjf As String

    Public Shared bjg As String

    Public Shared bjh As String

    Public Shared bji As String

    Public Shared bjj As String

    Public Shared bjk As String

    Public Shared bjl As String

    Public Shared bjm As String

    Public Shared bjn As String

    Public Shared bjo As String

    Public Shared bjp As String

    Public Shared bjq As String

    Public Shared bjr As String

    Public Shared bjs As String

    Public Shared bjt As String

    Public Shared bju As String

    Public Shared bjv As String

    Public Shared bjw As String

    Public Shared bjx As String

    Public Shared bjy As String

    Public Shared bjz As String

    Public Shared bka As String

    Public Shared bkb As String

    Public Shared bkc As String

    Public Shared bkd As String

    Public Shared bke As String

    Public Shared bkf As String

    Public Shared bkg As String

    Public Shared bkh As String

    Public Shared bki As String

    Public Shared bkj As String

    Public Shared bkk As String

    Public Shared bkl As String

    Public Shared bkm As String

    Public Shared bkn As String

    Public Shared bko As String

    Public Shared bkp As String

    Public Shared bkq As String

    Public Shared bkr As String

    Public Shared bks As String

    Public Shared bkt As String

    Public Shared bku As String

    Public Shared bkv As String

    Public Shared bkw As String

    Public Shared bkx As String

    Public Shared bky As String

    Public Shared bkz As String

    Public Shared bla As String

    Public Shared blb As String

    Public Shared blc As String

    Public Shared bld As String

    Public Shared ble As String

    Public Shared blf As String

    Public Shared blg As String

    Public Shared blh As String

    Public Shared bli As String

    Public Shared blj As String

    Public Shared blk As String

    Public Shared bll As String

    Public Shared blm As String

    Public Shared bln As String

    Public Shared blo As String

    Public Shared blp As String

    Public Shared blq As String

    Public Shared blr As String

    Public Shared bls As String

    Public Shared blt As String

    Public Shared blu As String

    Public Shared blv As String

    Public Shared blw As String

    Public Shared blx As String

    Public Shared bly As String

    Public Shared blz As String

    Public Shared bma As String

    Public Shared bmb As String

    Public Shared bmc As String

    Public Shared bmd As String

    Public Shared bme As String

    Public Shared bmf As String

    Public Shared bmg As String

    Public Shared bmh As String

    Public Shared bmi As String

    Public Shared bmj As String

    Public Shared bmk As String

    Public Shared bml As String

    Public Shared bmm As String

    Public Shared bmn As String

    Public Shared bmo As String

    Public Shared bmq As String

    Public Shared bmr As String

    Public Shared bms As String

    Public Shared bmt As String

    Public Shared bmu As String

    Public Shared bmv As String

    Public Shared bmw As String

    Public Shared bmx As String

    Public Shared bmy As String

    Public Shared bmz As String

    Public Shared bna As String

    Public Shared bnb As String

    Public Shared bnc As String

    Public Shared bnd As String

    Public Shared bne As String

    Public Shared bnf As String

    Public Shared bng As String

    Public Shared bnh As String

    Public Shared bni As String

    Public Shared bnj As String

    Public Shared bnk As String

    Public Shared bnl As String

    Public Shared bnm As String

    Public Shared bnn As String

    Public Shared bno As String

    Public Shared bnp As String

    Public Shared bnq As String

    Public Shared bnr As String

    Public Shared bns As String

    Public Shared bnt As String

    Public Shared bnu As String

    Public Shared bnv As String

    Public Shared bnw As String

    Public Shared bnx As String

    Public Shared bny As String

    Public Shared bnz As String

    Public Shared boa As String

    Public Shared bob As String

    Public Shared boc As String

    Public Shared bod As String

    Public Shared boe As String

    Public Shared bof As String

    Public Shared bog As String

    Public Shared boh As String

    Public Shared boi As String

    Public Shared boj As String

    Public Shared bok As String

    Public Shared bol As String

    Public Shared bom As String

    Public Shared bon As String

    Public Shared boo As String

    Public Shared bop As String

    Public Shared boq As String

    Public Shared bor As String

    Public Shared bos As String

    Public Shared bot As String

    Public Shared bou As String

    Public Shared bov As String

    Public Shared bow As String

    Public Shared box As String

    Public Shared boy As String

    Public Shared boz As String

    Public Shared bpa As String

    Public Shared bpb As String

    Public Shared bpc As String

    Public Shared bpd As String

    Public Shared bpe As String

    Public Shared bpf As String

    Public Shared bpg As String

    Public Shared bph As String

    Public Shared bpi As String

    Public Shared bpj As String

    Public Shared bpk As String

    Public Shared bpl As String

    Public Shared bpm As String

    Public Shared bpn As String

    Public Shared bpo As String

    Public Shared bpp As String

    Public Shared bpq As String

    Public Shared bpr As String

    Public Shared bps As String

    Public Shared bpt As String

    Public Shared bpu As String

    Public Shared bpv As String

    Public Shared bpw As String

    Public Shared bpx As String

    Public Shared bpy As String

    Public Shared bpz As String

    Public Shared bqa As String

    Public Shared bqb As String

    Public Shared bqc As String

    Public Shared bqd As String

    Public Shared bqe As String

    Public Shared bqf As String

    Public Shared bqg As String

    Public Shared bqh As String

    Public Shared bqi As String

    Public Shared bqj As String

    Public Shared bqk As String

    Public Shared bql As String

    Public Shared bqm As String

    Public Shared bqn As String

    Public Shared bqo As String

    Public Shared bqp As String

    Public Shared bqq As String

    Public Shared bqr As String

    Public Shared bqs As String

    Public Shared bqt As String

    Public Shared bqu As String

    Public Shared bqv As String

    Public Shared bqw As String

    Public Shared bqx As String

    Public Shared bqy As String

    Public Shared bqz As String

    Public Shared bra As String

    Public Shared brb As String

    Public Shared brc As String

    Public Shared brd As String

    Public Shared bre As String

    Public Shared brf As String

    Public Shared brg As String

    Public Shared brh As String

    Public Shared bri As String

    Public Shared brj As String

    Public Shared brk As String

    Public Shared brl As String

    Public Shared brm As String

    Public Shared brn As String

    Public Shared bro As String

    Public Shared brp As String

    Public Shared brq As String

    Public Shared brr As String

    Public Shared brs As String

    Public Shared brt As String

    Public Shared bru As String

    Public Shared brv As String

    Public Shared brw As String

    Public Shared brx As String

    Public Shared bry As String

    Public Shared brz As String

    Public Shared bsa As String

    Public Shared bsb As String

    Public Shared bsc As String

    Public Shared bsd As String

    Public Shared bse As String

    Public Shared bsf As String

    Public Shared bsg As String

    Public Shared bsh As String

    Public Shared bsi As String

    Public Shared bsj As String

    Public Shared bsk As String

    Public Shared bsl As String

    Public Shared bsm As String

    Public Shared bsn As String

    Public Shared bso As String

    Public Shared bsp As String

    Public Shared bsq As String

    Public Shared bsr As String

    Public Shared bss As String

    Public Shared bst As String

    Public Shared bsu As String

    Public Shared bsv As String

    Public Shared bsw As String

    Public Shared bsx As String

    Public Shared bsy As String

    Public Shared bsz As String

    Public Shared bta As String

    Public Shared btb As String

    Public Shared btc As String

    Public Shared btd As String

    Public Shared bte As String

    Public Shared btf As String

    Public Shared btg As String

    Public Shared bth As String

    Public Shared bti As String

    Public Shared btj As String

    Public Shared btk As String

    Public Shared btl As String

    Public Shared btm As String

    Public Shared btn As String

    Public Shared bto As String

    Public Shared btp As String

    Public Shared btq As String

    Public Shared btr As String

    Public Shared bts As String

    Public Shared btt As String

    Public Shared btu As String

    Public Shared btv As String

    Public Shared btw As String

    Public Shared btx As String

    Public Shared bty As String

    Public Shared btz As String

    Public Shared bua As String

    Public Shared bub As String

    Public Shared buc As String

    Public Shared bud As String

    Public Shared bue As String

    Public Shared buf As String

    Public Shared bug As String

    Public Shared buh As String

    Public Shared bui As String

    Public Shared buj As String

    Public Shared buk As String

    Public Shared bul As String

    Public Shared bum As String

    Public Shared bun As String

    Public Shared buo As String

    Public Shared bup As String

    Public Shared buq As String

    Public Shared bur As String

    Public Shared bus As String

    Public Shared but As String

    Public Shared buu As String

    Public Shared buv As String

    Public Shared buw As String

    Public Shared bux As String

    Public Shared buy As String

    Public Shared buz As String

    Public Shared bva As String

    Public Shared bvb As String

    Public Shared bvc As String

    Public Shared bvd As String

    Public Shared bve As String

    Public Shared bvf As String

    Public Shared bvg As String

    Public Shared bvh As String

    Public Shared bvi As String

    Public Shared bvj As String

    Public Shared bvk As String

    Public Shared bvl As String

    Public Shared bvm As String

    Public Shared bvn As String

    Public Shared bvo As String

    Public Shared bvp As String

    Public Shared bvq As String

    Public Shared bvr As String

    Public Shared bvs As String

    Public Shared bvt As String

    Public Shared bvu As String

    Public Shared bvv As String

    Public Shared bvw As String

    Public Shared bvx As String

    Public Shared bvy As String

    Public Shared bvz As String

    Public Shared bwa As String

    Public Shared bwb As String

    Public Shared bwc As String

    Public Shared bwd As String

    Public Shared bwe As String

    Public Shared bwf As String

    Public Shared bwg As String

    Public Shared bwh As String

    Public Shared bwi As String

    Public Shared bwj As String

    Public Shared bwk As String

    Public Shared bwl As String

    Public Shared bwm As String

    Public Shared bwn As String

    Public Shared bwo As String

    Public Shared bwp As String

    Public Shared bwq As String

    Public Shared bwr As String

    Public Shared bws As String

    Public Shared bwt As String

    Public Shared bwu As String

    Public Shared bwv As String

    Public Shared bww As String

    Public Shared bwx As String

    Public Shared bwy As String

    Public Shared bwz As String

    Public Shared bxa As String

    Public Shared bxb As String

    Public Shared bxc As String

    Public Shared bxd As String

    Public Shared bxe As String

    Public Shared bxf As String

    Public Shared bxg As String

    Public Shared bxh As String

    Public Shared bxi As String

    Public Shared bxj As String

    Public Shared bxk As String

    Public Shared bxl As String

    Public Shared bxm As String

    Public Shared bxn As String

    Public Shared bxo As String

    Public Shared bxp As String

    Public Shared bxq As String

    Public Shared bxr As String

    Public Shared bxs As String

    Public Shared bxt As String

    Public Shared bxu As String

    Public Shared bxv As String

    Public Shared bxw As String

    Public Shared bxx As String

    Public Shared bxy As String

    Public Shared bxz As String

    Public Shared bya As String

    Public Shared byb As String

    Public Shared byc As String

    Public Shared byd As String

    Public Shared bye As String

    Public Shared byf As String

    Public Shared byg As String

    Public Shared byh As String

    Public Shared byi As String

    Public Shared byj As String

    Public Shared byk As String

    Public Shared byl As String

    Public Shared bym As String

    Public Shared byn As String

    Public Shared byo As String

    Public Shared byp As String

    Public Shared byq As String

    Public Shared byr As String

    Public Shared bys As String

    Public Shared byt As String

    Public Shared byu As String

    Public Shared byv As String

    Public Shared byw As String

    Public Shared byx As String

    Public Shared byy As String

    Public Shared byz As String

    Public Shared bza As String

    Public Shared bzb As String

    Public Shared bzc As String

    Public Shared bzd As String

    Public Shared bze As String

    Public Shared bzf As String

    Public Shared bzg As String

    Public Shared bzh As String

    Public Shared bzi As String

    Public Shared bzj As String

    Public Shared bzk As String

    Public Shared bzl As String

    Public Shared bzm As String

    Public Shared bzn As String

    Public Shared bzo As String

    Public Shared bzp As String

    Public Shared bzq As String

    Public Shared bzr As String

    Public Shared bzs As String

    Public Shared bzt As String

    Public Shared bzu As String

    Public Shared bzv As String

    Public Shared bzw As String

    Public Shared bzx As String

    Public Shared bzy As String

    Public Shared bzz As String

    Public Shared caa As String

    Public Shared cab As String

    Public Shared cac As String

    Public Shared cad As String

    Public Shared cae As String

    Public Shared caf As String

    Public Shared cag As String

    Public Shared cah As String

    Public Shared cai As String

    Public Shared caj As String

    Public Shared cak As String

    Public Shared cal As String

    Public Shared cam As String

    Public Shared can As String

    Public Shared cao As String

    Public Shared cap As String

    Public Shared caq As String

    Public Shared car As String

    Public Shared cas As String

    Public Shared cat As String

    Public Shared cau As String

    Public Shared cav As String

    Public Shared caw As String

    Public Shared cax As String

    Public Shared cay As String

    Public Shared caz As String

    Public Shared cba As String

    Public Shared cbb As String

    Public Shared cbc As String

    Public Shared cbd As String

    Public Shared cbe As String

    Public Shared cbf As String

    Public Shared cbg As String

    Public Shared cbh As String

    Public Shared cbi As String

    Public Shared cbj As String

    Public Shared cbk As String

    Public Shared cbl As String

    Public Shared cbm As String

    Public Shared cbn As String

    Public Shared cbo As String

    Public Shared cbp As String

    Public Shared cbq As String

    Public Shared cbr As String

    Public Shared cbs As String

    Public Shared cbt As String

    Public Shared cbu As String

    Public Shared cbv As String

    Public Shared cbw As String

    Public Shared cbx As String

    Public Shared cby As String

    Public Shared cbz As String

    Public Shared cca As String

    Public Shared ccb As String

    Public Shared ccc As String

    Public Shared ccd As String

    Public Shared cce As String

    Public Shared ccf As String

    Public Shared ccg As String

    Public Shared cch As String

    Public Shared cci As String

    Public Shared ccj As String

    Public Shared cck As String

    Public Shared ccl As String

    Public Shared ccm As String

    Public Shared ccn As String

    Public Shared cco As String

    Public Shared ccp As String

    Public Shared ccq As String

    Public Shared ccr As String

    Public Shared ccs As String

    Public Shared cct As String

    Public Shared ccu As String

    Public Shared ccv As String

    Public Shared ccw As String

    Public Shared ccx As String

    Public Shared ccy As String

    Public Shared ccz As String

    Public Shared cda As String

    Public Shared cdb As String

    Public Shared cdc As String

    Public Shared cdd As String

    Public Shared cde As String

    Public Shared cdf As String

    Public Shared cdg As String

    Public Shared cdh As String

    Public Shared cdi As String

    Public Shared cdj As String

    Public Shared cdk As String

    Public Shared cdl As String

    Public Shared cdm As String

    Public Shared cdn As String

    Public Shared cdo As String

    Public Shared cdp As String

    Public Shared cdq As String

    Public Shared cdr As String

    Public Shared cds As String

    Public Shared cdt As String

    Public Shared cdu As String

    Public Shared cdv As String

    Public Shared cdw As String

    Public Shared cdx As String

    Public Shared cdy As String

    Public Shared cdz As String

    Public Shared cea As String

    Public Shared ceb As String

    Public Shared cec As String

    Public Shared ced As String

    Public Shared cee As String

    Public Shared cef As String

    Public Shared ceg As String

    Public Shared ceh As String

    Public Shared cei As String

    Public Shared cej As String

    Public Shared cek As String

    Public Shared cel As String

    Public Shared cem As String

    Public Shared cen As String

    Public Shared ceo As String

    Public Shared cep As String

    Public Shared ceq As String

    Public Shared cer As String

    Public Shared ces As String

    Public Shared cet As String

    Public Shared ceu As String

    Public Shared cev As String

End Class
