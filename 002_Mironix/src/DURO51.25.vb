Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class duro51
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Record fields are cut by fixed position with Mid, so the offsets below must match the
    ''' layouts of NOMAS, MSTNOM, MSTDEP and the company files. The many short-named locals keep
    ''' their values across records and passes unless a block resets them.
    ''' </summary>
    Private Sub Command21_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command21.Click
        Dim h As String
        Dim m As Double
        Dim o, w As Object
        Dim ab As Double
        Dim al, am, ax As Object
        Dim bt, bu, ck, cl, cm, cn, co, cp, cq, cr, cs, ct, cu, cv, cw, cx, cy, cz, da, dc, df, dg, dh, di, dk, dm As String
        Dim eh, ev, fc, fe, ff, fg, fh, fj, fk, fm, fo As Double
        Dim fr As String
        Dim ft, fu As Double
        Dim ga, gb As String
        Dim gg, gh, gj, gl, gr, gs, gt, gu, gv, gw, gx As Double
        Dim hd As Object
        Dim he As Double
        Dim hf As Object
        Dim hi As Double
        Dim hj, hk As String
        Dim hl, hn As Object
        Dim hr, hs, hw, hx, hy, hz, ia, ib, ic, id, ie, ih, ii, ik As String
        Dim [in], io As Double
        Dim ip, iq, ir, [is], iv As String
        Dim iw, ix As Object
        Dim ja, jb, jh, jj, jm, jp, jq, jr, js, jv As String
        Dim ke, kg, kh, ki, kj, kk, kl, km, kn, ko, kp, kz As Double
        Dim lb, lc, lj, ll, lo, lp, lr, ls, lt, lv, lx, ly, lz, mc, md, [me], mf, mg, mh, mi, mj, mk, ml, mm, mn, mo, mp, mq, mr, ms, mv, mx, myv, mz, na, nb, nc, nd, ne, nf, ng, nh, nj, nk, nl, nm, nn, no, np As String
        Dim ns, nt, nu As Double
        Dim nx, ny, nz As String
        Dim oa As Double
        Dim ob As String
        Dim od, og As Double
        Dim oj As String
        Dim ok, ol, om As Double
        Dim oo, [or], ov, ox, oy, oz, pa, pb, pc, pd, pe, pf, pg, ph, pi, pj As String
        Dim pk As Double
        Dim pl, pm, pn As String
        Dim po, pp, pq, pr, ps, pt, pu, pv As Double
        Dim pw, py As String
        Dim qb, qc, qe, qf, qh As Double
        Dim qi As String
        Dim qj, qk, ql, qm As Object
        Dim qq, qs, qt, qu As Double
        Dim qv, qw, qx, qy, rb As String
        Dim rd As Double
        Dim ri As String
        Dim rj, rk, rl As Double
        Dim rn, ro, ru, rw, rx, sb, su, sv As String
        Dim tc As Object
        Dim tg As String
        Dim tk, tl As Double
        Dim [to], tp, tr, ts, tt, tv, ty, tz, ua As String
        Dim ul, um As Double
        Dim up, ut, uu, uv As String
        Dim uy, uz As Double
        Dim vc As MSXML2.DOMDocument
        Dim vd, ve, vf, vg, vh As MSXML2.IXMLDOMElement
        Dim vy As String
        TopMost = False
        Dim d, e As Double
        Dim f, g, i As String
        Dim j As Double
        Dim k As String
        Dim l As Double
        Dim n, p As Object
        Dim q As String
        Dim r, s, t, u, v, x, y, z, aa As Object
        Dim ac, ad, ae, af, ag, ah As String
        Dim ai As Object
        Dim aj, ak, an, ao, ap, aq, ar, [as] As Double
        Dim at, au As String
        Dim av, aw, ay As Object
        Dim az As String
        Dim ba As Object
        Dim bb As Double
        Dim bc, bd As Object
        Dim be, bf, bg, bh, bi, bj, bk, bl, bm, bn, bo, bp, bq As Double
        Dim br, bs, bv, bw, bx, by, bz, ca, cb, cc, cd, ce, cf, cg, ch, ci, cj, db, dd, de As String
        Dim dj As Object
        Dim dl, dn, [do], dp, dq, dr, ds, dt, du, dv, dw, dx, dy, dz, ea, eb, ec, ed, ee, ef, eg As String
        Dim ei As Double
        Dim ej, ek, el, em, en, eo, ep, eq, er, es, et As String
        Dim eu, ew, ex, ey, ez As Double
        Dim fa, fb As Object
        Dim fd, fi, fl, fn, fp, fq, fs, fv, fw, fx As Double
        Dim fy As Object
        Dim fz, gc As Double
        Dim gd, ge As String
        Dim gf, gi, gk, gm, gn As Double
        Dim go As Object
        Dim gp, gq As Double
        Dim gy, gz, ha, hb, hc, hg As String
        Dim hh As Double
        Dim hm As Object
        Dim ho As String
        Dim hp As Object
        Dim hq As String
        Dim ht, hu, hv, [if] As Double
        Dim ig, ij, il, im, it, iu, iy, iz, jc, jd, je, jf, jg, ji, jk, jl, jn, jo, jt As String
        Dim ju As Object
        Dim jw, jx As String
        Dim jy, jz, ka As Object
        Dim kb, kc As String
        ' class1 is created late-bound and only its Conectado property is read; the label text it
        ' sets is what decides whether the run goes on.
        Dim kd As Object = New class1
        If kd.Conectado = True Then
            lblEstado.Text = "CONECTADO!"
        Else
            lblEstado.Text = "NO CONECTADO!"
        End If
        ' The test compares the label text, so it must use the same literal set just above.
        ' Anything else jumps to bloque8000, which closes files and hides the progress bar without
        ' touching the duro51 marker.
        If lblEstado.Text = "CONECTADO!" Then
        Else
            GoTo bloque8000
        End If
bloque5:
        Dim kf As Double
        Dim kq, kr As String
        Dim ks, kt, ku, kv, kw, kx As Double
        Dim ky, la As String
        Dim ld, le, lf As Double
        Dim lg, lh, li, lk As String
        Dim lm, ln As Double
        Dim lq As String
        Dim lu, lw As Double
        Dim ma, mb, mt, mu, mw, ni, nq, nr As String
        Dim nv, nw As Double
        Dim oc As String
        Dim oe, [of], oh, oi As Double
        Dim [on], op, oq, os, ot As String
        Dim ou As Double
        Dim ow, px As String
        Dim pz, qa, qd, qg As Double
        Dim qn, qo, qp, qr, qz, ra, re, rf, rg, rh, rm As String
        Dim rp, rq As Double
        Dim rr, rs, rt, rv, ry, rz, sa, sc, sd, se, sf, sg, sh, si, sj As String
        Dim sk As Double
        Dim sl, sm As String
        Dim sn As Object
        Dim so, sp, sq, sr, ss, st As String
        Dim sw As String = New String(" "c, 1)
        kc = CurDir()
        ' MsgBox returns a MsgBoxResult, stored as text in kb; OK gives 1. Cancel closes any open
        ' files and leaves through bloque8000 before any file is read.
        kb = MsgBox("TIMBRADO PRUEBA DE RECIBOS DE NOMINA", MsgBoxStyle.OkCancel, "DESEA CONTINUAR.")
        If kb = CStr(1) Then
        Else
            FileClose()
            GoTo bloque8000
        End If
bloque10:
        List2.Items.Clear()
        Dim sx, sy As Double
        Dim sz, ta, tb, td, te As String
        Dim tf As Double
        Dim th, ti As String
        Dim tj As Object
        Dim tm As String
        Dim tn As Double
        Dim tq, tu, tw, tx As String
        Dim ub, uc, ud, ue, uf, ug, uh As Double
        Dim ui As String
        Dim uj, uk As Double
        Dim un, uo, uq, ur, us, uw As String
        Dim ux As Double
        Dim va As String
        Dim vbPos As Double
        Dim vi, vj As MSXML2.IXMLDOMElement
        Dim vk As MSXML2.IXMLDOMProcessingInstruction
        Dim vl As MSXML2.DOMDocument
        Dim vm As MSXML2.IXMLDOMElement
        Dim vn As MSXML2.IXMLDOMProcessingInstruction
        Dim vo, vp, vq, vr, vs, vt, vu, vv, vw, vx, vz, wa, wb, we As String
        Dim wf As Double
        Dim wg As String
        Dim wh() As String
        Dim wi, wj, wk As String
        With List1
            ' With an employee selected, px holds the last four characters of the List1 entry,
            ' later compared with the first four characters of each NOMAS record. With nothing
            ' selected px is empty and the department filter applies instead.
            pz = .SelectedIndex
            If .SelectedIndex > -1 Then
                pz = .SelectedIndex
                py = VB.Right(List1.Items(pz), 4)
            End If
        End With
        If pz < 0 Then
            py = ""
        End If
        px = py
        ka = "http://www.sat.gob.mx/cfd/3"
        jz = "http://www.sat.gob.mx/nomina"
        jy = "http://www.w3.org/2001/XMLSchema-instance"
bloque15:
        ' LETRAS.TXT and FONTS.TXT are read with Input, one value per call in file order, into pw
        ' and pv to po.
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, pw)
        FileClose(1)
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, pv)
        Input(1, pu)
        Input(1, pt)
        Input(1, ps)
        Input(1, pr)
        Input(1, pq)
        Input(1, pp)
        Input(1, po)
        FileClose(1)
        ' Each buffer is preset to its record length because FileGet with a fixed-length string
        ' reads as many characters as the string holds: vo 325 for CIA, vp, vq and vr 600 for
        ' MSTNOM, NOMAS and the NOM history, vs 150 for MSTDEP, vt and vv 140, vu 84.
        vo = New String(" "c, 325)
        vp = New String(" "c, 600)
        vq = New String(" "c, 600)
        vr = New String(" "c, 600)
        vs = New String(" "c, 150)
        vt = New String(" "c, 140)
        vu = New String(" "c, 84)
        vv = New String(" "c, 140)
        vw = New String(" "c, 65)
        ' RECORD2 gives the department pn, RECORD3 a two-character code pm that must match
        ' position 489 of each NOMAS record, and RECORD12 a value split into its first and last
        ' six characters.
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input)
        Input(1, pn)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Input)
        Input(1, pm)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD12.TXT", OpenMode.Input)
        Input(1, tg)
        FileClose(1)
        th = VB.Left(tg, 6)
        ti = VB.Right(tg, 6)
        ' Pads pm to two characters, so "A" becomes "A " and can equal Mid(vq, 489, 2).
        pm = VB.Left(pm & "  ", 2)
        ' bloque9000 reads certificado.txt into jw with line breaks removed and, because qg is 1,
        ' returns to bloque201, which keeps the text in jv for the Certificado attribute.
        jx = CurDir() & "\certificado.txt"
        qg = 1
        GoTo bloque9000
bloque201:
        jv = jw
        ju = 0
        jw = ""
        ' Same reader for serial.txt; qg = 2 returns to bloque211.
        jx = CurDir() & "\serial.txt"
        qg = 2
        GoTo bloque9000
bloque211:
        jt = jw
        ju = 0
        jw = ""
        ' Builds the certificate number js from the serial text. Only digits count, and only those
        ' at odd positions of the whole string, so "123456" gives "135"; a non-digit still uses up
        ' its position. An empty js stops the run further down.
        For lf = 1 To Len(jt)
            If Mid(jt, lf, 1) >= "0" And Mid(jt, lf, 1) <= "9" Then
            Else
                GoTo bloque17
            End If
bloque16:
            If Int(lf / 2) = (lf / 2) Then
            Else
                js = js & Mid(jt, lf, 1)
            End If
bloque17:
        Next lf
bloque40:
        ' errores receives rj. When it comes back as 1, the run stops after the three reads that
        ' follow.
        errores(rj)
        ' MCIA.TXT gives the company code pl, appended to every company file name below. TIMILI
        ' gives ri, which picks the stamping path after signing.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, pl)
        FileClose(1)
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        Input(1, vy)
        FileClose(1)
        FileOpen(1, La400.Text & "TIMILI" & pl & ".TXT", OpenMode.Input)
        Input(1, ri)
        FileClose(1)
        If rj = 1 Then
            rj = 0
            GoTo bloque8000
        End If
        ' GRAEXE gives rb; "S" skips every exemption calculation below, so the exempt total gg
        ' stays at zero for each record.
        FileOpen(1, La400.Text & "GRAEXE" & pl & ".TXT", OpenMode.Input)
        Input(1, rb)
        FileClose(1)
        wa = New String(" "c, 758)
        ' The first 758-byte record of CFCIA is cut into the issuer's data: jr goes to Rfc (13
        ' characters also adds a CURP below), jp to Nombre, jq to RegimenFiscal, jm is the
        ' resource origin, jh the state key, and jb and ja are passed to the stamping call.
        FileOpen(1, La400.Text & "CFCIA" & pl & ".TXT", OpenMode.Random, , , 758)
        FileGet(1, wa, 1, True)
        ot = VB.Left(wa, 758)
        FileClose(1)
        jr = Mid(ot, 1, 13)
        jq = Mid(ot, 14, 55)
        jp = Mid(ot, 69, 100)
        jo = Mid(ot, 169, 55)
        jn = Mid(ot, 224, 10)
        jm = Mid(ot, 234, 10)
        jl = Mid(ot, 244, 55)
        jk = Mid(ot, 299, 35)
        jj = Mid(ot, 334, 55)
        ji = Mid(ot, 389, 35)
        jh = Mid(ot, 424, 35)
        jg = Mid(ot, 459, 35)
        jf = Mid(ot, 494, 10)
        je = Mid(ot, 504, 55) & jl
        jd = Mid(ot, 559, 55) & jj
        jc = Mid(ot, 614, 35)
        jb = Mid(ot, 649, 35)
        ja = Mid(ot, 684, 25)
        iz = Mid(ot, 709, 20)
        ' iz and iy, trimmed into ta and sz, are handed to GuardarTimbre after a successful stamp.
        ' When either is blank, both are replaced by fixed defaults.
        ta = Trim(iz)
        iy = Mid(ot, 729, 30)
        sz = Trim(iy)
        If Trim(iz) = "" Or Trim(iy) = "" Then
            sz = "soporte@timbrado.example"
            ta = "YOUR_PASSWORD"
        End If
        ' An empty js means the serial file had no digit at an odd position.
        If js = "" Then
            MsgBox("ERROR EN UBICACION DE LOS ARCHIVOS KEY O CER")
            FileClose()
            GoTo bloque8000
        End If
        ' FALTAS and FALTAS1 hold numbers that choose, for deductions ml and ii respectively,
        ' between the Pension Alimenticia and Fondo de Ahorro labels and their deduction types.
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        Input(1, pk)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, ix)
        FileClose(1)
        wb = New String(" "c, 72)
        ' GENPRE gives iw. iw = 2 together with a PRE.AS or PRE.PU label read next makes the
        ' matching perception fully exempt.
        FileOpen(1, La400.Text & "GENPRE" & pl & ".TXT", OpenMode.Input)
        Input(1, iw)
        FileClose(1)
        ' PERCEA's first record holds six 9-character labels at 12-byte steps. iv, is, ir and iq
        ' are tested further down for PRE.AS, PRE.PU, DESPENSA: and COMISION.
        FileOpen(1, La400.Text & "PERCEA" & pl & ".TXT", OpenMode.Random, , , 72)
        FileGet(1, wb, 1, True)
        ' FileClose() with no argument closes every open file number.
        FileClose()
        iv = Mid(wb, 1, 9)
        iu = Mid(wb, 13, 9)
        it = Mid(wb, 25, 9)
        [is] = Mid(wb, 37, 9)
        ir = Mid(wb, 49, 9)
        iq = Mid(wb, 61, 9)
        FileClose(1)
bloque60:
        ' PERCEB and DEDUCB hold 19-character concept names at 20-byte steps. They become Concepto
        ' values and the label part of the wc and wd lines, whose width they keep aligned.
        FileOpen(1, La400.Text & "PERCEB" & pl & ".TXT", OpenMode.Random, , , 140)
        FileGet(1, vt, 1, True)
        FileClose()
        pj = Mid(vt, 1, 19)
        pi = Mid(vt, 21, 19)
        ph = Mid(vt, 41, 19)
        pg = Mid(vt, 61, 19)
        pf = Mid(vt, 81, 19)
        pe = Mid(vt, 101, 19)
        FileClose(1)
bloque70:
        FileOpen(1, La400.Text & "DEDUCA" & pl & ".TXT", OpenMode.Random, , , 84)
        FileGet(1, vu, 1, True)
        FileClose()
        tq = Mid(vu, 61, 9)
bloque80:
        FileOpen(1, La400.Text & "DEDUCB" & pl & ".TXT", OpenMode.Random, , , 140)
        FileGet(1, vv, 1, True)
        FileClose()
        pd = Mid(vv, 1, 19)
        pc = Mid(vv, 21, 19)
        pb = Mid(vv, 41, 19)
        pa = Mid(vv, 61, 19)
        oz = Mid(vv, 81, 19)
        oy = Mid(vv, 101, 19)
        ip = Mid(vv, 121, 19)
        FileClose(1)
        ' Drops the period from these two names so the Concepto written for deductions mq and mr
        ' carries none. Only these exact trimmed spellings are changed.
        If Trim(pa) = "Aport.Caja Ahorro" Then
            pa = "Aport Caja Ahorro"
        End If
        If Trim(ip) = "Prest.Caja Ahorro" Then
            ip = "Prest Caja Ahorro"
        End If
bloque85:
        ' RECIBO.TXT gives ox, which sets the step for od in bloque1100.
        FileOpen(1, La400.Text & "RECIBO.TXT", OpenMode.Input)
        Input(1, ox)
        FileClose(1)
bloque200:
        ' A selected employee overrides the department: pn is cleared, so bloque490 filters on the
        ' employee number only. Otherwise pn is padded to two digits ("5" becomes "05"), and "00"
        ' means every department.
        If px = "" Then
        Else
            pn = ""
            GoTo bloque270
        End If
bloque210:
        pn = VB.Right("00" & pn, 2)
bloque270:
        Dim wc(50), wd(100) As String
bloque290:
        ' ow is the first 255 characters of the 325-byte CIA record, and [or] at 86 becomes
        ' RegistroPatronal. oo, the CURP written for a 13-character issuer RFC, lies past that cut
        ' and is taken from vo.
        FileOpen(1, La400.Text & "CIA" & pl & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, vo, 1, True)
        ow = VB.Left(vo, 255)
        FileClose(1)
        ' FEDIA gives ov; its last two characters pick the MIN1 file and the NOM history file
        ' opened below.
        FileOpen(1, La400.Text & "FEDIA" & pl & ".TXT", OpenMode.Input)
        Input(1, ov)
        FileClose(1)
        ou = 0
bloque295:
        ot = Mid(ow, 1, 45)
        os = Mid(ow, 58, 13)
        [or] = Mid(ow, 86, 15)
        oq = Mid(ow, 114, 15)
        FileClose(1)
bloque296:
        op = Mid(ow, 86, 14)
        oo = Mid(vo, 307, 18)
        ' io is the first folio, taken from Text6. It rises only after a receipt is accepted, so
        ' rejected receipts do not use up a folio.
        io = Val(Text6.Text)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, pl)
        FileClose(1)
        ' Writes, deletes and renames the errorred files five times. If another instance holds
        ' them, the I/O error lands on bloque11111. This handler stays in force for the rest of
        ' the procedure, so any later runtime error shows the same message and ends without
        ' passing bloque7500; once the duro51 marker is created, it goes through bloque11113,
        ' which first closes the files and removes the marker.
        On Error GoTo bloque11111
        ' we is sized to five characters because the errorred files are opened with record length
        ' 5, and FilePut writes it as one record.
        we = New String(" "c, 5)
        we = "Error"
        For wf = 1 To 5
            FileOpen(1, La400.Text & "errorred" & pl & ".txt", OpenMode.Random, , , 5)
            FilePut(1, we, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & pl & ".txt", OpenMode.Random, , , 5)
            FilePut(1, we, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & pl & ".txt")
            Rename(La400.Text & "errorred1" & pl & ".txt", La400.Text & "errorred" & pl & ".txt")
        Next wf
        FileClose()
        GoTo bloque1
bloque11113:
        ' Falls through into bloque11111's message; the run then ends at bloque11112 with no
        ' summary and the progress bar left as it was.
        FileClose()
        If Dir(La400.Text & "duro51" & pl & ".txt") <> "" Then Kill(La400.Text & "duro51" & pl & ".txt")
bloque11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo bloque11112
bloque1:
        ' Waits while the duro51 marker file exists, then creates it; bloque7500 deletes it, or
        ' bloque11113 on a runtime error. An exit that skips both leaves the marker in place, and
        ' the next run waits here with no time limit.
        If Dir(La400.Text & "duro51" & pl & ".txt") <> "" Then
            GoTo bloque1
        End If
        ' The marker holds a single 1; only its existence matters to the Dir tests.
        FileOpen(1, La400.Text & "duro51" & pl & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo bloque11113
bloque304:
        ' MIN1 plus the last two characters of ov gives [in], the base amount that every exemption
        ' cap below multiplies (by 15, 30, 5 per week and so on).
        FileOpen(1, La400.Text & "MIN1" & VB.Right(ov, 2) & ".TXT", OpenMode.Input)
        Input(1, [in])
        FileClose(1)
bloque305:
        [on] = "MSTNOM" & pl & ".TXT"
        wg = New String(" "c, 10)
        ' File numbers stay fixed from here on: 1 NOMAS, 2 MSTNOM, 3 MSTDEP, 6 NOM history, 10
        ' ERROR.TXT and 12 NUCFD, with 9 opened and closed around cadena.txt. A new open must
        ' avoid them until bloque6000 closes everything.
        FileOpen(12, La400.Text & "NUCFD" & pl & ".TXT", OpenMode.Random, , , 10)
        tj = 1
bloque310:
        ' MSTNOM is read forward from om, which is never rewound, so its records must be in the
        ' same employee order as NOMAS.
        FileOpen(2, La400.Text & [on], OpenMode.Random, , , 600)
        om = 1
        ol = 1
        ok = 1
        oj = Space(3)
        ' The NOM history is searched by employee in bloque6700 and must be sorted ascending on
        ' its first four characters.
        FileOpen(6, La400.Text & "NOM" & VB.Right(ov, 2) & pl & ".TXT", OpenMode.Random, , , 600)
        oi = 1
        oh = 1
bloque320:
        ' og is the NOMAS record number, ql the pass (1 to 4), qm the first record of the current
        ' employee group, and qj whether that group has started in this pass. The progress bar
        ' counts records.
        FileOpen(1, La400.Text & "NOMAS" & pl & ".TXT", OpenMode.Random, , , 600)
        og = 1
        [of] = 0
        oe = 1
        od = 1
        ql = 1
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
bloque330:
        oc = "####,###.##"
bloque340:
        FileOpen(3, La400.Text & "MSTDEP" & pl & ".TXT", OpenMode.Random, , , 150)
        FileOpen(10, CurDir() & "\ERROR.TXT", OpenMode.Output)
bloque350:
        GoTo bloque480
bloque475:
        ' Wraps the pass counter back to 1 after pass 4, so the next employee group starts again
        ' at pass 1.
        If ql > 4 Then
            ql = 1
        End If
bloque480:
        ' End of NOMAS closes the open group according to the pass. Pass 1 builds the header (qh =
        ' 6 returns to retorno6), pass 2 just moves on, pass 3 totals ISR (qh = 8), and pass 4
        ' signs and sends (qh = 10), after which retorno10 ends the run.
        If ql = 1 Then
            If og > LOF(1) / 600 Then
                qk = 0
                qh = 6
                GoTo bloque70000
retorno6:
                ' qj = 0 marks the next matching record as a group start, and bloque901 rewinds og
                ' to qm for the next pass.
                qj = 0
                GoTo bloque901
            End If
        End If
        If ql = 2 Then
            If og > LOF(1) / 600 Then
                qk = 0
                qj = 0
                GoTo bloque901
            End If
        End If
        If ql = 3 Then
            If og > LOF(1) / 600 Then
                qk = 0
                qh = 8
                GoTo bloque83000
retorno8:
                qj = 0
                GoTo bloque901
            End If
        End If
        If ql = 4 Then
            If og > LOF(1) / 600 Then
                qk = 0
                qh = 10
                GoTo bloque82000
retorno10:
                nw = 1
                GoTo bloque1100
            End If
        End If
bloque490:
        ' Reads record og into vq. The filters below send non-matching records to bloque900, which
        ' only advances.
        FileGet(1, vq, og, True)
        nv = 1
        If pn = "" Or pn = "00" Then
        Else
bloque5301:
            ' Department mode needs both the department at 191 and the pm code at 489 to match.
            If Mid(vq, 191, 2) = pn And Mid(vq, 489, 2) = pm Then
                GoTo bloque5601
            End If
            GoTo bloque900
        End If
bloque5401:
        If px = "" Then
        Else
bloque5501:
            If VB.Left(vq, 4) = px Then
                GoTo bloque5601
            End If
            GoTo bloque900
        End If
bloque5601:
        ' The first matching record of a pass stores its record number in qm, so each later pass
        ' restarts there.
        If qj = 0 Then
            qj = 1
            qm = og
            GoTo bloque520
        End If
        ' A record for the same employee as the previous one (lv) continues the group with qk = 1.
        ' A different employee ends the group for this pass: the pass-end work runs as at end of
        ' file, qj is cleared, and bloque901 rewinds to qm.
        If ql = 1 Then
            If VB.Left(vq, 4) = lv Then
                qk = 1
                GoTo bloque520
            End If
            qk = 0
            qh = 7
            GoTo bloque70000
retorno7:
            qj = 0
            GoTo bloque901
        End If
        If ql = 2 Then
            If VB.Left(vq, 4) = lv Then
                qk = 1
                GoTo bloque520
            End If
            qk = 0
            qj = 0
            GoTo bloque901
        End If
        If ql = 3 Then
            If VB.Left(vq, 4) = lv Then
                qk = 1
                GoTo bloque520
            End If
            qk = 0
            qh = 9
            GoTo bloque83000
retorno9:
            qj = 0
            GoTo bloque901
        End If
        If ql = 4 Then
            If VB.Left(vq, 4) = lv Then
                qk = 1
                GoTo bloque520
            End If
            qk = 0
            qh = 11
            GoTo bloque82000
retorno11:
            qj = 0
            ' Only pass 4 moves qm forward, to this new employee's record, so pass 1 of the next
            ' group starts here; passes 1 to 3 rewind to the same group start.
            qm = og
            GoTo bloque901
        End If
bloque520:
bloque530:
bloque540:
bloque550:
bloque560:
        ' nu is zero only before the first record reaches bloque890 (bloque21000 also leaves it
        ' non-zero), so od is advanced through bloque1100 for every record but the first. nt = 1
        ' then makes bloque760 search MSTNOM.
        If nu = 0 Then
            GoTo bloque580
        End If
bloque570:
        nt = 1
        nw = 2
        GoTo bloque1100
bloque580:
        ' A "T" at position 499 sets rd, which stays 1 until bloque82000 lists the employee as
        ' already stamped without sending.
        qi = Mid(vq, 499, 1)
        If Mid(vq, 499, 1) = "T" Then
            rd = 1
        End If
        ns = 1
        nr = Mid(vq, 197, 8)
        nq = Mid(vq, 205, 8)
        np = Mid(vq, 1, 4)
        no = Mid(vq, 18, 8)
        nn = Mid(vq, 26, 8)
        nm = Mid(vq, 481, 8)
        ' A positive day count gives TipoNomina O, otherwise E. E later forces NumDiasPagados to
        ' 1.000 and PeriodicidadPago to 99.
        If Val(no) > 0 Then
            rn = "O"
        Else
            rn = "E"
        End If
        ' bloque1680 scans MSTDEP from its first record for department ob and returns to
        ' bloque5811. When no record matches, nz, hk and hj keep the previous department's values.
        ob = Mid(vq, 191, 2)
        oa = 1
        GoTo bloque1680
bloque5811:
        ' hj, from the department record, is the period length in days. OTRO turns it and the day
        ' field into m, which replaces no.
        l = Val(hj)
        OTRO(l, m, no)
        no = Str(m)
        nl = Mid(vq, 36, 11)
        nk = Mid(vq, 48, 11)
        nj = Mid(vq, 60, 11)
        ni = Mid(vq, 489, 2)
        ' oj is three spaces, padding the 8-character fields to the 11-character width of the
        ' others.
        nh = oj & Mid(vq, 491, 8)
        im = Mid(vq, 12, 6)
        ic = Mid(vq, 425, 6)
        il = Mid(vq, 425, 6)
        ik = Mid(vq, 500, 1)
        ng = Mid(vq, 72, 11)
        nf = Mid(vq, 156, 11)
        ne = Mid(vq, 108, 11)
        nd = Mid(vq, 84, 11)
        nc = Mid(vq, 96, 11)
        us = oj & Mid(vq, 501, 8)
        ur = oj & Mid(vq, 509, 8)
        uq = oj & Mid(vq, 517, 8)
        up = oj & Mid(vq, 525, 8)
        uo = oj & Mid(vq, 533, 8)
        un = oj & Mid(vq, 541, 8)
        nb = Mid(vq, 222, 11)
        na = Mid(vq, 234, 11)
        mz = Mid(vq, 246, 11)
        myv = Mid(vq, 438, 11)
        ' A "9" at position 500 moves us into tr, which is reported as the ISR a Favor other
        ' payment instead of a perception.
        If Mid(vq, 500, 1) = "9" Then
            tr = us
            us = ""
        Else
            tr = ""
        End If
        mx = Mid(vq, 258, 11)
        mw = Mid(vq, 270, 11)
        mv = oj & Mid(vq, 281, 8)
        mu = oj & "     .00"
        mt = Mid(vq, 180, 11)
        ' kx = 5 makes bloque6700 return to bloque581.
        kx = 5
        ' When nc, nj or mx is positive, the history is scanned first so fj, fm and fe hold what
        ' was already paid for them this year. ij is 1 January of the year of im, since positions
        ' 16-17 are the year of the ddmmyy date at 12.
        If Val(nc) * 100 > 0 Then
            ij = "0101" & Mid(vq, 16, 2)
            im = Mid(vq, 12, 6)
            ky = Mid(vq, 1, 4)
        Else
            If Val(nj) * 100 > 0 Then
                ij = "0101" & Mid(vq, 16, 2)
                im = Mid(vq, 12, 6)
                ky = Mid(vq, 1, 4)
            Else
                If Val(mx) * 100 > 0 Then
                    ij = "0101" & Mid(vq, 16, 2)
                    im = Mid(vq, 12, 6)
                    ky = Mid(vq, 1, 4)
                Else
                    GoTo bloque581
                End If
            End If
        End If
        GoTo bloque6700
bloque581:
        ' gr is the daily salary at 297 in cents. It is the base for the overtime and Prima
        ' Dominical exemptions and for the 15-day term of fp.
        gr = Val(Mid(vq, 297, 8)) * 100
        ms = oj & Mid(vq, 289, 8)
        mr = oj & Mid(vq, 345, 8)
        mq = oj & Mid(vq, 353, 8)
        mp = oj & Mid(vq, 361, 8)
        mo = oj & Mid(vq, 449, 8)
        mn = Mid(vq, 84, 11)
        mm = Mid(vq, 270, 11)
        ' Unless INCDESP is "S", nd and mn are treated as zero, so neither a 029 perception nor an
        ' fo exemption comes from them.
        If vy <> "S" Then
            nd = "       0.00"
            mn = "       0.00"
            vz = Mid(vq, 84, 11)
        End If
        ml = oj & Mid(vq, 417, 8)
        ii = oj & Mid(vq, 337, 8)
        mk = Mid(vq, 120, 11)
        mj = Mid(vq, 144, 11)
        mi = oj & Mid(vq, 409, 8)
        mh = oj & Mid(vq, 457, 8)
        mg = oj & Mid(vq, 465, 8)
        mf = Mid(vq, 131, 12)
        [me] = Mid(vq, 168, 11)
        ob = Mid(vq, 191, 2)
        md = Mid(vq, 297, 8)
        mc = Mid(vq, 305, 8)
        ih = Mid(vq, 313, 8)
        ig = Mid(vq, 213, 8)
        ' Vacation days implied by nk over the daily amount ig are added to the days paid: nk 2000
        ' and ig 400 add 5. NUMEROS2 writes the sum back into no as 8-character text.
        If Val(nk) > 0 And Val(ig) > 0 Then
            [if] = Val(nk) / Val(ig)
        Else
            [if] = 0
        End If
        ln = Val(no) + [if]
        lf = 8
        NUMEROS2(ll, ln, lf)
        no = ll
bloque620:
        ' ny and nx are the period start and end as ddmmyy; ie keeps the raw end date for the
        ' seniority calculation in bloque4670.
        ny = Mid(vq, 6, 6)
        nx = Mid(vq, 12, 6)
bloque621:
        mb = ny
        ma = nx
        ie = nx
bloque680:
        lz = Mid(vq, 374, 11)
        ly = Mid(vq, 386, 11)
        lx = Mid(vq, 398, 11)
bloque760:
        If nu = 0 Or nt = 1 Then
            GoTo bloque940
        End If
bloque770:
        lw = 0
bloque780:
        GoTo bloque1900
bloque890:
        lv = Mid(vq, 1, 4)
        nu = 1
        [of] = 1
        lu = 0
bloque900:
        ProgressBar1.Value = og
        og = og + 1
        GoTo bloque480
bloque901:
        og = qm
        ql = ql + 1
        GoTo bloque475
bloque940:
        ' Past the end of MSTNOM, nt is cleared and the record goes on to bloque1900 with vp
        ' unchanged.
        If om > LOF(2) / 600 Then
            nt = 0
            GoTo bloque770
        End If
        FileGet(2, vp, om, True)
bloque970:
        If VB.Left(vp, 4) = VB.Left(vq, 4) Then
        Else
            GoTo bloque1060
        End If
bloque980:
        ' ny and nx become dd/mm/yy here. Every later use (bloque25000, bloque35000, the Fecha
        ' attributes) reads them in that form.
        ny = VB.Left(ny, 2) & "/" & Mid(ny, 3, 2) & "/" & VB.Right(ny, 2)
        nx = VB.Left(nx, 2) & "/" & Mid(nx, 3, 2) & "/" & VB.Right(nx, 2)
        ' The 50-character name holds three pieces separated by "$": before the first "$", between
        ' the two, and after the second. lt reorders them as third, first, second, so "A$B$C"
        ' becomes "C A B".
        va = Mid(vp, 6, 22) & Mid(vp, 127, 15) & Mid(vp, 506, 13)
        ux = 1
        For vbPos = 1 To 50
            If Mid(va, vbPos, 1) = "$" And ux = 1 Then
                uu = Mid(va, 1, vbPos - 1)
                ux = 2
                uy = vbPos + 1
            Else
                If Mid(va, vbPos, 1) = "$" And ux = 2 Then
                    uv = Mid(va, uy, vbPos - uy)
                    ux = 3
                    uz = vbPos + 1
                End If
            End If
bloque1421:
        Next vbPos
        ' A uz of 0 is raised to 1 so Mid gets a valid start. vbPos is 51 after the loop, so uw
        ' runs to the end of va.
        If uz = 0 Then
            uz = 1
        End If
        uw = Mid(va, uz, vbPos - uz)
        lt = VB.Left(Trim(uw) & " " & Trim(uu) & " " & Trim(uv) & Space(50), 50)
        ls = Mid(vp, 28, 10) & Mid(vp, 124, 3)
        lr = Mid(vp, 38, 11)
        lq = Mid(vp, 50, 11)
        lp = Mid(vp, 93, 18)
        ut = Mid(vp, 501, 5)
        ' Drops one space of each pair it meets: "A  B" becomes "A B", three spaces become two,
        ' and the trailing padding is roughly halved.
        For lf = 1 To Len(lt)
            If Mid(lt, lf, 2) = "  " Then
                lf = lf + 1
            End If
            id = id & Mid(lt, lf, 1)
        Next lf
        lt = id
        id = ""
        tb = Trim(Mid(vp, 437, 35))
        td = ""
        te = ""
        ' Splits the address at the first "@" into mailbox te and domain td. Without "@", both
        ' stay empty and no rewrite below applies.
        For tf = 1 To Len(tb)
            If Mid(tb, tf, 1) = "@" Then
                td = VB.Right(tb, Len(tb) - tf)
                te = Mid(tb, 1, tf - 1)
                Exit For
            End If
        Next tf
bloque981:
        ' A domain starting with one of these short forms is replaced by a full domain, keeping
        ' the mailbox. tb is only passed to GuardarTimbre.
        If VB.Left(td, 8) = "ventanas" Then
            tb = te & "@cliente-a.example"
        End If
        If VB.Left(td, 8) = "vidriera" Then
            tb = te & "@cliente-b.example"
        End If
        If VB.Left(td, 2) = "ho" Then
            tb = te & "@hotmail.com"
        End If
        If VB.Left(td, 2) = "gm" Then
            tb = te & "@gmail.com"
        End If
        If VB.Left(td, 3) = "tel" Then
            tb = te & "@telnormail.com"
        End If
        If VB.Left(td, 3) = "pro" Then
            tb = te & "@prodigy.net.mx"
        End If
        If VB.Left(td, 5) = "eninf" Then
            tb = te & "@eninfinitummail.com"
        End If
        lo = Mid(vp, 161, 20)
        ij = ic
        ib = Mid(vp, 423, 1)
        ib = "0" & ib
        ' ia is the bank account, two 10-character fields joined; bloque5000 later trims its
        ' trailing spaces.
        ia = Mid(vp, 302, 10) & Mid(vp, 385, 10)
        hz = Mid(vp, 424, 1)
        ' Position 275 gives Sindicalizado: "0" is No, anything else Sí.
        ro = Mid(vp, 275, 1)
        If ro = "0" Then
            ro = "No"
        Else
            ro = "Sí"
        End If
        ' Single-digit contract types become two digits, so "3" gives "03"; hy is padded the same
        ' way for 1 to 8.
        If hz = "1" Then
            hz = "01"
        End If
        If hz = "2" Then
            hz = "02"
        End If
        If hz = "3" Then
            hz = "03"
        End If
        If hz = "4" Then
            hz = "04"
        End If
        If hz = "5" Then
            hz = "05"
        End If
        If hz = "6" Then
            hz = "06"
        End If
        If hz = "7" Then
            hz = "07"
        End If
        If hz = "8" Then
            hz = "08"
        End If
        If hz = "9" Then
            hz = "09"
        End If
        hy = Mid(vp, 425, 1)
        If hy = "1" Then
            hy = "01"
        End If
        If hy = "2" Then
            hy = "02"
        End If
        If hy = "3" Then
            hy = "03"
        End If
        If hy = "4" Then
            hy = "04"
        End If
        If hy = "5" Then
            hy = "05"
        End If
        If hy = "6" Then
            hy = "06"
        End If
        If hy = "7" Then
            hy = "07"
        End If
        If hy = "8" Then
            hy = "08"
        End If
        hx = Mid(vp, 426, 1)
        hw = Mid(vp, 427, 5)
        ' ht is the working day in hours, built from two two-digit fields as hours plus minutes /
        ' 60 and capped at 8: 07 and 30 give 7.5.
        hv = Val(Mid(vp, 157, 2))
        hu = Val(Mid(vp, 159, 2))
        ht = hv + hu / 60
        If ht > 8 Then
            ht = 8
        End If
        ' With triple hours (nm) present, hs is the pay for nn hours at twice the hourly rate md /
        ' ht, and hr is the rest of mt: nn 9, md 400, ht 8 give hs 900, so mt 1200 leaves hr 300.
        ' Otherwise all of mt counts as double.
        If Val(nm) > 0 Then
            ln = Val(nn) * (Val(md) / ht) * 2
            lf = 11
            NUMEROS(ll, ln, lf)
            hs = ll
        Else
            ln = Val(mt)
            lf = 11
            NUMEROS(ll, ln, lf)
            hs = ll
        End If
        ln = Val(mt) - Val(hs)
        lf = 11
        NUMEROS(ll, ln, lf)
        hr = ll
        ' ic is the date at 425, reformatted to dd/mm/yy. It is both the start of the employment
        ' span below and FechaInicioRelLaboral.
        ic = VB.Left(ic, 2) & "/" & Mid(ic, 3, 2) & "/" & VB.Right(ic, 2)
        ln = Val(nn)
        lm = 8
        NUMEROS(ll, ln, lm)
        lk = ll
        ln = Val(nm)
        lm = 8
        NUMEROS(ll, ln, lm)
        hq = ll
        ' hp = 1 makes bloque35000 return to bloque1001 with the day number of ic in kf.
        hp = 1
        ho = ic
        GoTo bloque35000
bloque1001:
        hn = kf
        ' Text2 is read as yyyy-mm-dd, the form it is also written in as FechaPago: 2024-03-15
        ' gives rq 240315, and rp packs the period end the same way.
        rq = Val(Mid(Text2.Text, 3, 2) & Mid(Text2.Text, 6, 2) & VB.Right(Text2.Text, 2))
        rp = Val(VB.Right(nx, 2) & Mid(nx, 4, 2) & Mid(nx, 1, 2))
        ' The second call, with hp = 2, gets the day number of the period end and returns to
        ' bloque1005.
        hp = 2
        ho = Mid(nx, 1, 2) & "/" & Mid(nx, 4, 2) & "/" & VB.Right(nx, 2)
        GoTo bloque35000
bloque1005:
        hm = kf
        ' hl is whole weeks and tc rounded years from ic to the period end, both inclusive: 730
        ' days give hl 104 and tc 2.
        hl = Int((hm - hn + 1) / 7)
        tc = Int((hm - hn + 1) / 365.25 + 0.5)
bloque1050:
        nt = 0
        GoTo bloque770
bloque1060:
        om = om + 1
        GoTo bloque940
bloque1100:
        ' od moves 27 for RECIBO values 1 and 3 and 18 otherwise, returning to 1 once past 53 (1,
        ' 28, then 55 becomes 1). nw returns to bloque3000 (1) or bloque580 (2).
        If Val(ox) = 1 Or Val(ox) = 3 Then
            od = od + 27
        Else
bloque1105:
            od = od + 18
        End If
bloque1110:
        If Val(ox) = 1 Or Val(ox) = 3 Then
        Else
bloque1111:
            If od > 53 Then
                od = 1
                GoTo bloque1120
            End If
        End If
bloque1115:
        If od > 53 Then
            od = 1
        End If
bloque1120:
        If nw = 1 Then
            GoTo bloque3000
        End If
        If nw = 2 Then
            GoTo bloque580
        End If
bloque1680:
        ' An oa out of range ends the department scan without a match.
        If oa > LOF(3) / 150 Or oa < 1 Then
            GoTo bloque5811
        End If
bloque1690:
        FileGet(3, vs, oa, True)
bloque1700:
        If Mid(vs, 4, 2) = ob Then
            nz = Mid(vs, 12, 40)
            hk = Mid(vs, 131, 1)
            hj = Mid(vs, 132, 2)
        Else
            GoTo bloque1720
        End If
bloque1710:
        GoTo bloque5811
bloque1720:
        oa = oa + 1
        GoTo bloque1680
bloque1900:
bloque1912:
        ' Opening for Output and closing again empties cadena.txt before this record.
        FileOpen(9, CurDir() & "\cadena.txt", OpenMode.Output)
        FileClose(9)
        ' Only records with "5" at position 500 run the vacation calendar below; others go
        ' straight to bloque1905.
        If ik = "5" Then
        Else
            GoTo bloque1905
        End If
bloque1901:
        ' hi is the vacation days, (nk - mg) over the daily amount md rounded to a whole day. hh
        ' uses +0.005 instead, and hg is hh as two digits: 5 becomes "05" once the leading space
        ' of Str is dropped.
        hi = Int((Val(nk) - Val(mg)) / Val(md) + 0.5)
        hh = Int((Val(nk) - Val(mg)) / Val(md) + 0.005)
        hg = Str(hh)
        hg = VB.Right("00" & VB.Right(hg, Len(hg) - 1), 2)
        GoTo bloque25000
bloque241251:
        ' From the day number of the period start, kf is moved to the last of hi days, and
        ' bloque21000 then counts the Sundays among them in hd.
        hn = kf
        kf = kf + hi - 1
        hf = 1
        he = hi
        GoTo bloque21000
bloque19051:
        ' Each Sunday met pushes the end one day further, and one more day is checked in case the
        ' new end is a Sunday. Starting Friday 1 March 2024 with hi 5, the days Friday to Tuesday
        ' hold one Sunday, so kf ends on Wednesday 6 March.
        kf = kf + hd
        hd = 0
        hn = kf
        hf = 2
        he = 1
        GoTo bloque21000
bloque19052:
        kf = kf + hd
        hd = 0
        ' DIARIO receives the final day number in kf and fills ko, km, ke and kg, which become the
        ' two-digit parts of gz.
        DIARIO(ke, kf, kg, kh, ki, kj, kk, kl, km, kn, ko, kp)
        kn = 0
        kp = 0
        hc = VB.Right("00" & VB.Right(Str(ko), Len(Str(ko)) - 1), 2)
        hb = VB.Right("00" & VB.Right(Str(km), Len(Str(km)) - 1), 2)
        ha = VB.Right("00" & VB.Right(Str(ke + kg), 2), 2)
        gz = hc & hb & ha
bloque1905:
        ' lj, the Sueldo perception, is mk minus the seventh-day amount mh, which is reported on
        ' its own.
        ln = Val(mk) - Val(mh)
        lm = 11
        NUMEROS(ll, ln, lm)
        lj = ll
        ln = Val(mj) + Val(mp)
        lm = 11
        NUMEROS(ll, ln, lm)
        gy = ll
bloque19702:
        gf = Val(hj)
        ge = hj
        gd = Mid(vq, 18, 8)
        ' The department's period length sets the scale for the exemptions: 01 to 07 weekly (S),
        ' 10 ten days (D), 13 to 15 fifteen days (Q). For other values, ga keeps what an earlier
        ' record set.
        If ge >= "01" And ge <= "07" Then
            gc = 700
            qb = Val(gb)
            ga = "S"
        End If
        If ge = "10" Then
            gc = 1000
            qb = Val(gb)
            ga = "D"
        End If
        If ge = "13" Or ge = "15" Or ge = "14" Then
            gc = 1500
            qb = 2
            ga = "Q"
        End If
        ' With mn zero there is nothing to exempt. fy is the period length, with lengths 1 to 6
        ' counted as 7.
        If Val(mn) = 0 Then
            fz = 0
        Else
            If Val(hj) >= 1 And Val(hj) <= 6 Then
                fy = 7
            Else
                fy = Val(hj)
            End If
            ' rb "S" skips straight to bloque19401, leaving fo as it was.
            If rb = "S" Then
                GoTo bloque19401
            End If
            ' fx is 15 days of salary and fw is [in] times 7 times 365, both in cents; fw is the
            ' yearly limit that the annualized income fp is compared with.
            fx = gr * 15
            fw = [in] * 7 * 365
            If Val(gd) = 0 Then
                fv = 6
            Else
                fv = Val(gd)
            End If
            ' fu is the exempt cap for the period: [in] times the period length, scaled by fv days
            ' out of gf. With [in] 100, ga S, gf 7 and fv 6 it is 600.
            If ga = "S" Then
                fu = [in] * 7 / gf * fv
            End If
            If ga = "D" Then
                fu = [in] * 10 / gf * fv
            End If
            If ga = "Q" Then
                fu = [in] * 15 / gf * fv
            End If
            If ga = "S" Then
                ft = gr * 7 / gf * fv
            End If
            If ga = "D" Then
                ft = gr * 10 / gf * fv
            End If
            If ga = "Q" Then
                ft = gr * 15 / gf * fv
            End If
            ' With the DESPENSA: label, the amount is turned from a monthly to a weekly figure and
            ' the cap becomes [in] times 30.4.
            If ir = "DESPENSA:" Then
                fs = Val(mn) * 100 / 30.4 * 7
            Else
                fs = Val(mn) * 100
            End If
            If ir = "DESPENSA:" Then
                fu = [in] * 30.4
            End If
            ' fq is the period's income in cents; fp annualizes it over fy days and adds the
            ' 15-day term.
            fq = ft + Val(nn) * 100 + Val(nl) * 100 + Val(fr) * 100 + Val(na) * 100 + Val(mz) * 100 + Val(myv) * 100 + Val(nk) * 100 + Val(ng) * 100 + Val(mx) * 100 + fs
            fp = fq / fy * 365 + fx
            ' Above the yearly limit, fz is the part of mn over the cap; at or below it, fz is 0.
            If fp > fw Then
                fz = Val(mn) * 100 - fu
            Else
                fz = 0
            End If
            If fz < 0 Then
                fz = 0
            End If
            ' fo, the exempt part written on perception 029, is mn capped at fu: with fu 600 and
            ' mn 5.00, all 500 cents are exempt. gg, the running exempt total in cents, gets the
            ' same amount.
            If fu > Val(mn) * 100 Then
                fo = Val(mn) * 100
            Else
                fo = Int(fu + 0.5)
            End If
            If fu > Val(mn) * 100 Then
                gg = gg + Val(mn) * 100
            Else
                gg = gg + Int(fu + 0.5)
            End If
        End If
bloque19401:
bloque2725:
        If rb = "S" Then
        Else
            ' When either PRE label is set and iw is 2, gg gets nb and mz in full.
            If VB.Left(iv, 6) <> "PRE.AS" And VB.Left([is], 6) <> "PRE.PU" Then
                GoTo bloque27221
            End If
            If iw = 2 Then
            Else
                GoTo bloque27221
            End If
bloque27211:
            fn = Val(nb) * 100 + Val(mz) * 100
            gg = gg + Val(nb) * 100 + Val(mz) * 100
        End If
bloque27221:
        If rb = "S" Then
        Else
            ' Aguinaldo exemption: a cap of 30 times [in], less fm already paid this year per the
            ' history scan, floored at 0. With [in] 100, fm 1000 and nj 25.00 the cap is 2000, so
            ' fk is 2000 and 500 cents stay taxed.
            fl = [in] * 30 - fm
            If fl < 0 Then
                fl = 0
            End If
            If fl > Val(nj) * 100 Then
                fk = Val(nj) * 100
            Else
                fk = Int(fl)
            End If
            If fl > Val(nj) * 100 Then
                gg = gg + Val(nj) * 100
            Else
                gg = gg + fl
            End If
        End If
bloque27222:
        If rb = "S" Then
        Else
            ' Prima Vacacional uses a cap of 15 times [in] less fj, in the same way; fh is the
            ' exempt part.
            fi = [in] * 15 - fj
            If fi < 0 Then
                fi = 0
            End If
            If fi > Val(nc) * 100 Then
                fh = Val(nc) * 100
            Else
                fh = fi
            End If
            If fi > Val(nc) * 100 Then
                gg = gg + Val(nc) * 100
            Else
                gg = gg + fi
            End If
            ' fg is the number of Sundays implied by ng at a quarter of the daily salary: ng
            ' 200.00 and gr 40000 give 2. The cap tn is [in] per Sunday, and ff is ng capped at
            ' it. When gr is 0, fg keeps its earlier value.
            If gr > 0 Then
                fg = Val(ng) * 100 / 0.25 / gr
            End If
            tn = [in] * fg
            If tn > Val(ng) * 100 Then
                ff = Val(ng) * 100
            Else
                ff = Int(tn + 0.5)
            End If
            If tn > Val(ng) * 100 Then
                gg = gg + Val(ng) * 100
            Else
                gg = gg + Int(tn + 0.5)
            End If
        End If
bloque27223:
        If rb = "S" Then
        Else
            ' PTU uses a cap of 15 times [in] less fe paid earlier this year; fc is the exempt
            ' part.
            fd = [in] * 15 - fe
            If fd < 0 Then
                fd = 0
            End If
            If fd > Val(mx) * 100 Then
                fc = Val(mx) * 100
            Else
                fc = Int(fd)
            End If
            If fd > Val(mx) * 100 Then
                gg = gg + Val(mx) * 100
            Else
                gg = gg + fd
            End If
            ' Any indemnity amount sends the record through the seniority calculation at
            ' bloque4670, which returns to bloque27502.
            If Val(lz) + Val(ly) + Val(lx) > 0 Then
                GoTo bloque27501
            End If
            GoTo bloque27701
        End If
bloque27501:
        ' With rb "S", control falls through into this block, so the seniority calculation runs
        ' for every record. bloque27502 then skips the indemnity exemption.
        fb = 0
        GoTo bloque4670
bloque27502:
        If rb = "S" Then
        Else
            ' fa is the days counted toward the indemnity cap: a full 365 once kk passes 182.
            If kk > 182 Then
                fa = 365
            Else
                fa = kk
            End If
            ' ez times 365 is 90, so with fa 365 and ih 100.00, ey is 900000 cents. ex adds 90
            ' days of ih for each year in qe, so qe 2 gives 1800000 and ew 2700000.
            ez = 0.2465753424657534
            ey = Int(ez * fa * (Val(ih) * 100) + 0.5)
            ex = Int(qe * 90 * (Val(ih) * 100) + 0.5)
            ew = ey + ex
            ' ev, the exempt part of the three indemnities, is their total capped at ew; it is
            ' added to gg.
            If Val(lz) * 100 + Val(ly) * 100 + Val(lx) * 100 > ew Then
                ev = ew
            Else
                ev = Val(lz) * 100 + Val(ly) * 100 + Val(lx) * 100
            End If
            If Val(lz) * 100 + Val(ly) * 100 + Val(lx) * 100 > ew Then
                gg = gg + ew
            Else
                gg = gg + (Val(lz) * 100 + Val(ly) * 100 + Val(lx) * 100)
            End If
        End If
bloque27701:
        ui = Mid(vp, 79, 1)
        ' uk is the day field at 18, with 0 taken as 1 so the division below always has a divisor.
        uj = Val(Mid(vq, 297, 8))
        uk = Val(Mid(vq, 18, 8))
        If uk = 0 Then
            uk = 1
        End If
        le = Val(nb) + Val(nl) + Val(mz) + Val(myv) + Val(mx) + Val(nj) + Val(nk) + Val(nc) + Val(ng) + Val(us) + Val(ur) + Val(uq) + Val(nd) + Val(mm) + Val(lz) + Val(ly) + Val(lx)
        If ga = "S" Then
            ' ul is the pay net of exemptions, (mk + le - gg / 100) / (uk * 7 / l) or 15 / l for
            ' Q, times 365 / 12 and rounded to cents. mk 1000, le 0, gg 0, uk 7 and l 7 give
            ' 4345.24. For D, ul keeps its earlier value.
            ul = (Val(mk) + le - gg / 100) / (uk * (7 / l))
            ul = Int(ul * 30.416666666666668 * 100 + 0.5) / 100
        End If
        If ga = "Q" Then
            ul = (Val(mk) + le - gg / 100) / (uk * (15 / l))
            ul = Int(ul * 30.416666666666668 * 100 + 0.5) / 100
        End If
        ' gx and gw are the days with double and triple hours, gv and gu the hours themselves. A
        ' positive na adds one day and 8 hours to the double side.
        gx = Val(Mid(vq, 369, 2))
        gw = Val(Mid(vq, 371, 2))
        gv = Val(Mid(vq, 26, 8))
        gu = Val(Mid(vq, 481, 8))
        If Val(na) > 0 Then
            gt = 1
            gs = 8
        Else
            gt = 0
            gs = 0
        End If
        gr = Val(Mid(vq, 297, 8)) * 100
        gq = Val(Mid(vp, 157, 2))
        gp = Val(Mid(vp, 159, 2))
        ht = gq + gp / 60
        If ht > 8 Then
            ht = 8
        End If
        ' go, the weeks in the period, ends up as the digit at 196 and is never below 1; the two
        ' assignments before it are overwritten.
        go = Int(Val(no) / 7)
        go = 1
        go = Val(Mid(vq, 196, 1))
        If go <= 0 Then
            go = 1
        End If
        ' gn is the pay for 9 double hours per week, gl the pay for nn double hours and gj for nm
        ' triple hours, all in cents at rate gr / ht. With gr 40000 and ht 8, a double hour is
        ' 10000, so gn is 90000 and 4 hours give gl 40000.
        gn = Int(9 * go * (2 * (gr / ht)))
        gm = Val(nn)
        gl = Int(gm * (2 * (gr / ht)) + 0.5)
        gk = Val(nm)
        gj = Int(gk * (3 * (gr / ht)) + 0.5)
        gi = gl + gj + Val(na) * 100
bloque19601:
        ' gn becomes the smaller of that weekly limit and the overtime actually paid.
        If gi > gn Then
        Else
            gn = gi
        End If
bloque19701:
        If rb = "S" Then
        Else
            ' Half of it is exempt, capped at 5 times [in] per week. When ul is at or below um *
            ' 365.25 / 12, all of gn is exempt, except for a record with no days, ul 0 and some
            ' overtime.
            gh = Int(gn / 2)
            If gh > [in] * 5 * go Then
                gh = Int([in] * 5) * go
            End If
            If Val(no) = 0 And ul = 0 And Val(nn) + Val(na) > 0 Then
            Else
                If ul <= um * 365.25 / 12 Then
                    gh = gn
                End If
            End If
bloque19704:
            gg = gg + gh
        End If
bloque19703:
        ' mf is the 12-character ISR field, and Right(mf, 11) drops its sign. A leading "-" means
        ' a negative amount, reported as subsidy li with lh 0; otherwise lh is the ISR and li is
        ' zero.
        If VB.Left(mf, 1) = "-" Then
            li = VB.Right(mf, 11)
            lh = "      0.0"
        Else
            lh = VB.Right(mf, 11)
            li = "        .00"
        End If
        ' tv "S" asks for the zero subsidy other payment. It survives only when nh is not
        ' negative, the ISR is not negative and the regime ib is "02".
        If Val(nh) >= 0 And VB.Left(mf, 1) <> "-" Then
            tt = "0.00"
            ts = "0.00"
            tv = "S"
        Else
            tt = ""
            ts = ""
            tv = ""
        End If
        If ik = "D" Then
            ib = "13"
        End If
        If ib <> "02" Then
            tv = ""
        End If
        ' ld is the net: perceptions, li, tr and tt less all deductions and lh; eu is the same
        ' without lh. The NUMEROS calls turn lc (all perceptions with other payments), sv
        ' (perceptions alone), lb (deductions with lh), et (without lh), la and es into text.
        le = Val(mt) + Val(nb) + Val(na) + Val(nl) + Val(mz) + Val(myv) + Val(mx) + Val(nj) + Val(nk) + Val(nc) + Val(ng) + Val(us) + Val(ur) + Val(uq) + Val(nd) + Val(mm) + Val(lz) + Val(ly) + Val(lx)
        ld = Val(mk) + le + Val(li) + Val(tr) + Val(tt) - (Val(mj) + Val(nf) + Val(mr) + Val(mq) + Val(mp) + Val(mo) + Val(up) + Val(uo) + Val(un) + Val(ml) + Val(ii) + Val(mv) + Val(ts) + Val(ms) + Val([me]) + Val(ne) + Val(mi) + Val(lh))
        eu = Val(mk) + le + Val(li) + Val(tr) + Val(tt) - (Val(mj) + Val(nf) + Val(mr) + Val(mq) + Val(mp) + Val(mo) + Val(up) + Val(uo) + Val(un) + Val(ml) + Val(ii) + Val(mv) + Val(ts) + Val(ms) + Val([me]) + Val(ne) + Val(mi))
        ln = Val(mk) + le + Val(li) + Val(tr) + Val(tt)
        lm = 11
        NUMEROS(ll, ln, lm)
        lc = ll
        ln = Val(mk) + le
        lm = 11
        NUMEROS(ll, ln, lm)
        sv = ll
        ln = Val(mj) + Val(lh) + Val(nf) + Val(mr) + Val(mq) + Val(mp) + Val(mo) + Val(up) + Val(uo) + Val(un) + Val(ml) + Val(ii) + Val(mv) + Val(ts) + Val(ms) + Val([me]) + Val(ne) + Val(mi)
        lm = 11
        NUMEROS(ll, ln, lm)
        lb = ll
        ln = Val(mj) + Val(nf) + Val(mr) + Val(mq) + Val(mp) + Val(mo) + Val(up) + Val(uo) + Val(un) + Val(ml) + Val(ii) + Val(mv) + Val(ts) + Val(ms) + Val([me]) + Val(ne) + Val(mi)
        lm = 11
        NUMEROS(ll, ln, lm)
        et = ll
        ln = ld
        lm = 11
        NUMEROS(ll, ln, lm)
        la = ll
        ln = eu
        lm = 11
        NUMEROS(ll, ln, lm)
        es = ll
        ' Pass 1 adds this record to the employee's totals, which become SubTotal (tl), Total (qs)
        ' and Descuento (tk); qt is totalled alongside. Pass 3 totals lh.
        If ql = 1 Then
            tl = tl + Val(lc)
            qt = qt + Val(et)
            qs = qs + Val(la)
            tk = tk + Val(lb)
        End If
        If ql = 3 Then
            qq = qq + Val(lh)
        End If
        ' A record with no perceptions or a negative net is listed, added to rk, logged to
        ' ERROR.TXT, and gets no nodes, in pass 4 only, so once per record; passes 1 to 3 go on
        ' to bloque80000, which sends them to bloque2490 as well.
        If Val(lc) = 0 And ql = 4 Then
            List2.Items.Add("NO CALCULO-INCAPACITADO-Vacaciones " & Mid(vq, 1, 4))
            rk = rk + 1
            PrintLine(10, "NO CALCULO-INCAPACITADO-Vacaciones  Empleado no. " & Mid(vq, 1, 4))
            GoTo bloque2490
        End If
        If Val(la) < 0 And ql = 4 Then
            List2.Items.Add("ERROR NO ADMITE CANTIDAD NEGATIVA  " & Mid(vq, 1, 4))
            rk = rk + 1
            PrintLine(10, "ERROR NO ADMITE CANTIDAD NEGATIVA   Empleado no. " & Mid(vq, 1, 4))
            GoTo bloque2490
        End If
        GoTo bloque80000
bloque70000:
        ' Runs at the end of pass 1 of a group. SubTotal, Total and Descuento come from the
        ' group's totals, so an employee with several records gets one receipt covering them all.
        ln = tl
        lm = 11
        NUMEROS(ll, ln, lm)
        qp = ll
        ln = qt
        lm = 11
        NUMEROS(ll, ln, lm)
        qo = ll
        ln = qs
        lm = 11
        NUMEROS(ll, ln, lm)
        qn = ll
        ln = tk
        lm = 11
        NUMEROS(ll, ln, lm)
        tm = ll
        ' A new DOMDocument is started for each employee. vd, the Comprobante, and ve stay in use
        ' through pass 4 of the same group.
        vc = New MSXML2.DOMDocument
        vk = vc.createProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
        vc.insertBefore(vk, vc.documentElement)
        vd = vc.createNode(1, "cfdi:Comprobante", "http://www.sat.gob.mx/cfd/4")
        vc.appendChild(vd)
        vd.setAttribute("xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        vd.setAttribute("xmlns:nomina12", "http://www.sat.gob.mx/nomina12")
        vd.setAttribute("xmlns:cfdi", "http://www.sat.gob.mx/cfd/4")
        vd.setAttribute("xsi:schemaLocation", "http://www.sat.gob.mx/cfd/4 http://www.sat.gob.mx/sitio_internet/cfd/4/cfdv40.xsd http://www.sat.gob.mx/nomina12 http://www.sat.gob.mx/sitio_internet/cfd/nomina/nomina12.xsd")
        vd.setAttribute("Version", "4.0")
        vd.setAttribute("TipoDeComprobante", "N")
        vd.setAttribute("Exportacion", "01")
        ' Serie and Descuento are written only when present, and their chain pieces st and f are
        ' otherwise empty, so chain and attributes stay in step.
        If Trim(Text5.Text) <> "" Then
            vd.setAttribute("Serie", Trim(Text5.Text))
            st = "|" & Trim(Text5.Text)
        Else
            st = ""
        End If
        vd.setAttribute("Folio", Trim(io))
        vd.setAttribute("Fecha", Trim(Text8.Text))
        vd.setAttribute("SubTotal", Trim(Val(qp)))
        vd.setAttribute("Total", Trim(Val(qn)))
        ' A value below 1 gets a leading zero, so text such as .50 becomes 0.50.
        If Val(tm) < 1 Then
            tm = "0" & Trim(tm)
        End If
        If Val(Trim(Val(tm))) <> 0 Then
            vd.setAttribute("Descuento", Trim(tm))
            f = "|" & Trim(tm)
        Else
            f = ""
        End If
        vd.setAttribute("Moneda", "MXN")
        vd.setAttribute("MetodoPago", "PUE")
        vd.setAttribute("LugarExpedicion", Trim(Text7.Text))
        vd.setAttribute("NoCertificado", Trim(js))
        vd.setAttribute("Sello", "")
        vd.setAttribute("Certificado", Trim(jv))
        ' er opens the signed chain. Its fields follow a fixed order that differs from the order
        ' of the setAttribute calls, so an attribute that is added or moved must also be placed at
        ' the right spot in er.
        er = "||4.0" & st & "|" & Trim(io) & "|" & Trim(Text8.Text) & "|" & Trim(js) & "|" & Trim(Val(qp)) & f & "|MXN|" & Trim(Val(qn)) & "|N|01|PUE|" & Trim(Text7.Text)
        eq = ""
        eq = ""
bloque27702:
        ve = vc.createElement("cfdi:Emisor")
        vd.appendChild(ve)
        ve.setAttribute("Rfc", Trim(jr))
        ve.setAttribute("Nombre", Trim(jp))
        ve.setAttribute("RegimenFiscal", Trim(jq))
        ve = vc.createElement("cfdi:Receptor")
        vd.appendChild(ve)
        ve.setAttribute("Rfc", Trim(ls))
        ve.setAttribute("Nombre", Trim(lt))
        If Trim(jm) <> "" Then
            ep = "|" & Trim(jm)
        Else
            ep = ""
        End If
        If Trim([to]) <> "" Then
            eo = "|" & Trim([to])
        Else
            eo = ""
        End If
        If Trim(jj) <> "" Then
            en = "|" & Trim(jj)
        Else
            en = ""
        End If
        If Trim(tp) <> "" Then
            em = "|" & Trim(tp)
        Else
            em = ""
        End If
        ' The totals are cleared once the header has used them, so pass 1 of the next group starts
        ' at zero.
        tl = 0
        qt = 0
        qs = 0
        tk = 0
        ' The receiver's postal code ut, regime and use are written. el appends the issuer and
        ' receiver values to the chain in that order.
        ve.setAttribute("DomicilioFiscalReceptor", ut)
        ve.setAttribute("RegimenFiscalReceptor", "605")
        ve.setAttribute("UsoCFDI", "CN01")
        el = "|" & Trim(jr) & "|" & Trim(jp) & "|" & Trim(jq) & "|" & Trim(ls) & "|" & Trim(lt) & "|" & ut & "|605|CN01"
        qv = er & eq & el
        ve = vc.createElement("cfdi:Conceptos")
        vd.appendChild(ve)
        rm = ""
        ' One Concepto carries the whole payroll amount; its ValorUnitario and Importe are the
        ' SubTotal reformatted.
        vi = vc.createElement("cfdi:Concepto")
        ve.appendChild(vi)
        vi.setAttribute("ClaveProdServ", "84111505")
        vi.setAttribute("ObjetoImp", "01")
        vi.setAttribute("Cantidad", "1")
        vi.setAttribute("ClaveUnidad", "ACT")
        vi.setAttribute("Descripcion", "Pago de nómina")
        ln = Val(qp)
        lm = 11
        NUMEROS(ll, ln, lm)
        qp = ll
        If Val(qp) < 1 Then
            qp = "0" & Trim(qp)
        End If
        vi.setAttribute("ValorUnitario", Trim(qp))
        vi.setAttribute("Importe", Trim(qp))
        If Val(Trim(Val(tm))) <> 0 Then
            vi.setAttribute("Descuento", Trim(tm))
            g = "|" & Trim(tm)
        Else
            g = ""
        End If
        ek = "|84111505|1|ACT|Pago de nómina|" & Trim(qp) & "|" & Trim(qp) & g & "|01"
        ej = ""
        eg = ""
        ef = ""
        ee = ""
        ed = ""
        ec = ""
        eb = ""
        ea = ""
        dz = ""
        dy = ""
        dx = ""
        dv = ""
        du = ""
        dt = ""
        ds = ""
        dr = ""
        dq = ""
        dp = ""
        ' qz is the concept's chain piece, appended to qw. The empty pieces keep the slots of the
        ' chain fixed.
        qz = rm & ek & ej & eg & ef & ee & ed & ec & eb & ea & dz & dy & dx & dv & du & dt & ds & dr & dq & dp
        qw = qw & qz
        ' qh tells which caller jumped into this block: 6 came from end of file, 7 from a new
        ' employee.
        If qh = 6 Then
            GoTo retorno6
        End If
        If qh = 7 Then
            GoTo retorno7
        End If
bloque80000:
        ' Per-record exit for each pass: passes 1 to 3 stop here and go to bloque2490, while pass
        ' 4 builds the Nomina nodes at bloque81000.
        If ql = 2 Then
        Else
            If ql = 3 Then
                GoTo bloque2490
            End If
            If ql = 4 Then
                GoTo bloque81000
            End If
            GoTo bloque2490
        End If
bloque80001:
        If qk = 1 Then
        End If
bloque80002:
        GoTo bloque2490
bloque83000:
        ' Runs at the end of pass 3: qq is formatted into qr and cleared, and qx stays empty.
        ln = qq
        lm = 11
        NUMEROS(ll, ln, lm)
        qr = ll
        qq = 0
        [do] = ""
        qx = [do]
        If qh = 8 Then
            GoTo retorno8
        End If
        If qh = 9 Then
            GoTo retorno9
        End If
bloque81000:
        ' A continuation record (qk = 1) reuses the cfdi:Complemento made for the employee's first
        ' record, which ve still points to. Each record therefore adds its own nomina12:Nomina
        ' under one complement. When the first record was left out (no perceptions), ve still
        ' points to cfdi:Conceptos, and the complement is made here.
        If qk = 1 And ve.nodeName = "cfdi:Complemento" Then
        Else
            ve = vc.createElement("cfdi:Complemento")
            vd.appendChild(ve)
        End If
bloque81001:
        ' Each record of the group gets its own nomina12:Nomina, with the pay date taken from
        ' Text2 as typed.
        vh = vc.createElement("nomina12:Nomina")
        ve.appendChild(vh)
        vh.setAttribute("Version", "1.2")
        vh.setAttribute("TipoNomina", Trim(rn))
        vh.setAttribute("FechaPago", Trim(Text2.Text))
        ' By text comparison, two-digit years above 25 are read as 19yy and others as 20yy:
        ' "01/03/24" gives 2024-03-01. The same rule applies wherever dl is set.
        If Not (VB.Right(ny, 2) > "25") Then
            dl = "20"
        Else
            dl = "19"
        End If
        vh.setAttribute("FechaInicialPago", dl & VB.Right(ny, 2) & "-" & Mid(ny, 4, 2) & "-" & VB.Left(ny, 2))
        If Not (VB.Right(nx, 2) > "25") Then
            dl = "20"
        Else
            dl = "19"
        End If
        vh.setAttribute("FechaFinalPago", dl & VB.Right(nx, 2) & "-" & Mid(nx, 4, 2) & "-" & VB.Left(nx, 2))
        ' A positive day count below 1 is raised to 1.000.
        If Val(no) > 0 And Val(no) < 1 Then
            no = "1.000"
        End If
        If rn = "E" Then
            sd = "1.000"
        Else
            sd = no
        End If
        vh.setAttribute("NumDiasPagados", Trim(sd))
        ' qu is TotalPercepciones: lc rounded to cents, without the other payments li, tr and tt
        ' that lc also includes.
        If VB.Left(mf, 1) = "-" Then
            li = VB.Right(mf, 11)
            ln = Math.Abs(Int(Val(lc) * 100 + 0.5) / 100 - Val(li) - Val(tr) - Val(tt))
            lm = 11
            NUMEROS(ll, ln, lm)
            qu = ll
        Else
            qu = Str(Int(Val(lc) * 100 + 0.5) / 100) - Val(tr) - Val(tt)
        End If
        ' These tests compare text with "0", so any positive amount passes, while 0 and negatives
        ' starting with "-" do not.
        If Trim(Val(qu)) > "0" Then
            vh.setAttribute("TotalPercepciones", Trim(Val(qu)))
            sc = "|" & Trim(Val(qu))
        Else
            sc = ""
        End If
        ' When mf starts with a space (a positive ISR), sb is the deductions lb less the ISR, that
        ' is, the other deductions. Otherwise lb holds no ISR and sb is lb.
        If VB.Left(mf, 1) = " " Then
            li = VB.Right(mf, 11)
            ln = Math.Abs(Int(Val(lb) * 100 + 0.5) / 100 - Val(li))
            lm = 11
            NUMEROS(ll, ln, lm)
            sb = ll
        Else
            sb = Str(Int(Val(lb) * 100 + 0.5) / 100)
        End If
        If Trim(Val(lb)) > "0" Then
            vh.setAttribute("TotalDeducciones", Trim(Val(lb)))
            sa = "|" & Trim(Val(lb))
        Else
            sa = ""
        End If
        ' TotalOtrosPagos is written when there is a negative ISR, an ISR in favour or the zero
        ' subsidy, and equals li + tr + tt.
        If VB.Left(mf, 1) = "-" Or Val(tr) > 0 Or tv = "S" Then
            If VB.Left(mf, 1) = "-" Then
                li = VB.Right(mf, 11)
                lh = "      0.0"
            Else
                li = ""
            End If
            vh.setAttribute("TotalOtrosPagos", Trim(Val(li) + Val(tr) + Val(tt)))
            rz = "|" & Trim(Val(li) + Val(tr) + Val(tt))
        Else
            rz = ""
        End If
        ' dm starts the Nomina's chain piece with the same values, in the same order, as the
        ' attributes above.
        dm = "|1.2|" & Trim(rn) & "|" & Trim(Text2.Text) & "|" & dl & VB.Right(ny, 2) & "-" & Mid(ny, 4, 2) & "-" & VB.Left(ny, 2) & "|" & dl & VB.Right(nx, 2) & "-" & Mid(nx, 4, 2) & "-" & VB.Left(nx, 2) & "|" & Trim(sd) & sc & sa & rz
        vg = vc.createElement("nomina12:Emisor")
        vh.appendChild(vg)
        ' A 13-character issuer RFC gets the CURP oo from the CIA record.
        If Len(Trim(jr)) = 13 Then
            vg.setAttribute("Curp", Trim(oo))
            di = "|" & Trim(oo)
        Else
            di = ""
        End If
        If Not (VB.Right(ic, 2) > "25") Then
            dl = "20"
        Else
            dl = "19"
        End If
        ry = dl & VB.Right(ic, 2) & "-" & Mid(ic, 4, 2) & "-" & VB.Left(ic, 2)
        k = [or]
        ' Regimes 05 to 13 drop the employer registration, NSS, risk, seniority and start date,
        ' and force contract type 09. With k empty, Antigüedad is not rebuilt either.
        If ib >= "05" And ib <= "13" Then
            k = ""
            lr = ""
            hx = ""
            rx = ""
            hz = "09"
            hl = 0
            ry = ""
        End If
        If k <> "" Then
            vg.setAttribute("RegistroPatronal", Trim(k))
            rw = "|" & Trim(k)
        Else
            rw = ""
        End If
        ' Only origins IP, IM and IF get an EntidadSNCF; IM also reports the perception total sv
        ' as MontoRecursoPropio.
        If Trim(jm) = "IP" Or Trim(jm) = "IM" Or Trim(jm) = "IF" Then
            vf = vc.createElement("nomina12:EntidadSNCF")
            vg.appendChild(vf)
            vf.setAttribute("OrigenRecurso", Trim(jm))
            If Trim(jm) = "IM" Then
                vf.setAttribute("MontoRecursoPropio", Trim(Int(Val(sv) * 100 + 0.5) / 100))
                rv = "|" & Trim(Int(Val(sv) * 100 + 0.5) / 100)
            Else
                rv = ""
            End If
            ru = "|" & Trim(jm) & Trim(rv)
        Else
            ru = ""
        End If
        vg = vc.createElement("nomina12:Receptor")
        vh.appendChild(vg)
        vg.setAttribute("Curp", Trim(lp))
        If Trim(lr) <> "" Then
            vg.setAttribute("NumSeguridadSocial", Trim(lr))
        End If
        If Trim(lr) <> "" Then
            dn = "|" & Trim(lr)
        Else
            dn = ""
        End If
        dg = "|" & Trim(lp) & dn
        If Not (VB.Right(ic, 2) > "25") Then
            dl = "20"
        Else
            dl = "19"
        End If
        If ry <> "" Then
            vg.setAttribute("FechaInicioRelLaboral", Trim(ry))
            rt = "|" & Trim(ry)
        Else
            rt = ""
        End If
        ' Antigüedad is the week count hl written as P…W. Str gives a leading space for positive
        ' numbers, which Right drops, so 104 gives "P104W".
        If hl >= 0 And k <> "" Then
            rx = VB.Right(Str(hl), Len(Str(hl)) - 1)
            rx = "P" & rx & "W"
        End If
        If rx <> "" Then
            vg.setAttribute("Antigüedad", Trim(rx))
            rs = "|" & Trim(rx)
        Else
            rs = ""
        End If
        ' A "D" at position 500 forces contract type 09 and regime 13, whatever the master record
        ' says.
        If ik = "D" Then
            hz = "09"
        End If
        vg.setAttribute("TipoContrato", Trim(hz))
        vg.setAttribute("Sindicalizado", Trim(ro))
        vg.setAttribute("TipoJornada", Trim(hy))
        If ik = "D" Then
            ib = "13"
        End If
        vg.setAttribute("TipoRegimen", Trim(ib))
        vg.setAttribute("NumEmpleado", Trim(VB.Left(vp, 4)))
        vg.setAttribute("Departamento", Trim(nz))
        ' lo is reused: after Puesto is written, it holds its own chain piece.
        If Trim(lo) <> "" Then
            vg.setAttribute("Puesto", Trim(lo))
            lo = "|" & Trim(lo)
        Else
            lo = ""
        End If
        If hx <> "" Then
            vg.setAttribute("RiesgoPuesto", Trim(hx))
            rr = "|" & Trim(hx)
        Else
            rr = ""
        End If
        ' Periodicity comes from the department's hk code: 0, 6 and 7 give 02; 1 and 4 give 03; 2
        ' and 5 give 04; 3 gives 05; any other code keeps the previous dh. TipoNomina E overrides
        ' it with 99. Trim removes the trailing space after 04 in both the attribute and df.
        If hk = "0" Then
            dh = "02"
        End If
        If hk = "6" Then
            dh = "02"
        End If
        If hk = "7" Then
            dh = "02"
        End If
        If hk = "1" Then
            dh = "03"
        End If
        If hk = "4" Then
            dh = "03"
        End If
        If hk = "2" Then
            dh = "04 "
        End If
        If hk = "5" Then
            dh = "04"
        End If
        If hk = "3" Then
            dh = "05"
        End If
        If rn = "E" Then
            dh = "99"
        End If
        vg.setAttribute("PeriodicidadPago", Trim(dh))
        df = rt & rs & "|" & Trim(hz) & "|" & Trim(ro) & "|" & Trim(hy) & "|" & Trim(ib) & "|" & Trim(VB.Left(vp, 4)) & "|" & Trim(nz) & lo & rr & "|" & Trim(dh)
        ' bloque5000 finds the last non-space character of dk and returns by qg: 4 to bloque63 for
        ' the account, 5 to bloque65 for the bank.
        dk = ia
        qg = 4
        GoTo bloque5000
bloque63:
        ia = VB.Left(dk, dj)
        dk = hw
        qg = 5
        GoTo bloque5000
bloque65:
        hw = VB.Left(dk, dj)
        ' The bank code is forced to three characters by padding on the right with zeros, so "12"
        ' becomes "120".
        If Val(hw) > 0 Then
            hw = VB.Left(hw & "000", 3)
        End If
        ' CuentaBancaria is written for any numeric account, and Banco only when the account is
        ' not 18 characters long.
        If Val(ia) > 0 Then
            If Len(Trim(ia)) <> 18 Then
                vg.setAttribute("Banco", hw)
                so = "|" & Trim(hw)
            Else
                so = ""
            End If
            vg.setAttribute("CuentaBancaria", ia)
            de = so & "|" & Trim(ia)
        Else
            de = ""
        End If
        ' Regime 09 writes neither salary attribute.
        If ib = "09" Then
            md = ""
            mc = ""
        End If
        If Val(mc) <> 0 Then
            vg.setAttribute("SalarioBaseCotApor", Trim(mc))
            sm = "|" & Trim(mc)
        Else
            sm = ""
        End If
        If Val(md) <> 0 Then
            vg.setAttribute("SalarioDiarioIntegrado", Trim(md))
            sl = "|" & Trim(md)
        Else
            sl = ""
        End If
        vg.setAttribute("ClaveEntFed", Trim(jh))
        db = sm & sl & "|" & Trim(jh)
        ' Percepciones is built only when qu, rounded, compares above "0"; otherwise control goes
        ' straight to the deductions.
        If Not (Trim(Int(Val(qu) * 100 + 0.5) / 100) > "0") Then
        Else
            vg = vc.createElement("nomina12:Percepciones")
            vh.appendChild(vg)
bloque1939:
            ' sk is the indemnity total; TotalSueldos is the rest of qu.
            If Val(lz) > 0 Or Val(ly) > 0 Or Val(lx) > 0 Then
                sk = Val(lz) + Val(ly) + Val(lx)
            Else
                sk = 0
            End If
            If Trim(Int((Val(qu) - sk) * 100 + 0.5) / 100) > 0 Then
                vg.setAttribute("TotalSueldos", Trim(Int((Val(qu) - sk) * 100 + 0.5) / 100))
                tw = "|" & Trim(Int((Val(qu) - sk) * 100 + 0.5) / 100)
            Else
                tw = ""
            End If
            If Trim(sk) <> "0" Then
                vg.setAttribute("TotalSeparacionIndemnizacion", Trim(sk))
                sj = "|" & Trim(sk)
            Else
                sj = ""
            End If
            If Trim(0) <> "0" Then
                vg.setAttribute("TotalJubilacionPensionRetiro", Trim(0))
                si = "|" & Trim(0)
            Else
                si = ""
            End If
            ' TotalGravado is the perceptions sv less the exempt total gg / 100, and TotalExento
            ' is gg / 100, both rounded to cents. The per-concept exempt amounts below come from
            ' the same calculations that filled gg.
            vg.setAttribute("TotalGravado", Trim(Int((Val(sv) - gg / 100) * 100 + 0.5) / 100))
            vg.setAttribute("TotalExento", Trim(Int(gg / 100 * 100 + 0.5) / 100))
            If Not (VB.Right(ic, 2) > "25") Then
                dl = "20"
            Else
                dl = "19"
            End If
            dd = dl & VB.Right(ic, 2) & "-" & Mid(ic, 4, 2) & "-" & VB.Left(ic, 2)
            dc = tw & sj & si & "|" & Trim(Int((Val(sv) - gg / 100) * 100 + 0.5) / 100) & "|" & Trim(Int(gg / 100 * 100 + 0.5) / 100)
            ' Contract type 05 or above reports Sueldo and Septimo Dia as 046 (bloque1941,
            ' bloque1951); lower types use 001.
            If Val(hz) >= 5 Then
            Else
bloque1940:
                If Val(lj) > 0 Then
                    ' wc collects one printable line per perception, a 19-character label followed
                    ' by the amount, indexed by ok. bloque2450 clears it after each record.
                    wc(ok) = "Sueldo             " & lj
                    ok = ok + 1
                Else
                    da = ""
                    GoTo bloque1950
                End If
                vf = vc.createElement("nomina12:Percepcion")
                vg.appendChild(vf)
                vf.setAttribute("TipoPercepcion", "001")
                vf.setAttribute("Clave", "001")
                vf.setAttribute("Concepto", "Sueldo")
                vf.setAttribute("ImporteGravado", Trim(Val(lj)))
                vf.setAttribute("ImporteExento", "0")
                da = "|001|001|Sueldo|" & Trim(Val(lj)) & "|0"
                GoTo bloque1950
            End If
bloque1941:
            If Val(lj) > 0 Then
                wc(ok) = "Sueldo             " & lj
                ok = ok + 1
            Else
                da = ""
                GoTo bloque1950
            End If
            vf = vc.createElement("nomina12:Percepcion")
            vg.appendChild(vf)
            vf.setAttribute("TipoPercepcion", "046")
            vf.setAttribute("Clave", "001")
            vf.setAttribute("Concepto", "Sueldo")
            vf.setAttribute("ImporteGravado", Trim(Val(lj)))
            vf.setAttribute("ImporteExento", "0")
            da = "|046|001|Sueldo|" & Trim(Val(lj)) & "|0"
bloque1950:
            If Val(hz) >= 5 Then
            Else
                If Val(mh) > 0 Then
                    wc(ok) = "Septimo Dia        " & mh
                    ok = ok + 1
                Else
                    cz = ""
                    GoTo bloque1960
                End If
                vf = vc.createElement("nomina12:Percepcion")
                vg.appendChild(vf)
                vf.setAttribute("TipoPercepcion", "001")
                vf.setAttribute("Clave", "002")
                vf.setAttribute("Concepto", "Septimo Dia")
                vf.setAttribute("ImporteGravado", Trim(Val(mh)))
                vf.setAttribute("ImporteExento", "0")
                cz = "|001|002|Septimo Dia|" & Trim(Val(mh)) & "|0"
                GoTo bloque1960
            End If
bloque1951:
            If Val(mh) > 0 Then
                wc(ok) = "Septimo Dia        " & mh
                ok = ok + 1
            Else
                cz = ""
                GoTo bloque1960
            End If
            vf = vc.createElement("nomina12:Percepcion")
            vg.appendChild(vf)
            vf.setAttribute("TipoPercepcion", "046")
            vf.setAttribute("Clave", "002")
            vf.setAttribute("Concepto", "Septimo Dia")
            vf.setAttribute("ImporteGravado", Trim(Val(mh)))
            vf.setAttribute("ImporteExento", "0")
            cz = "|046|002|Septimo Dia|" & Trim(Val(mh)) & "|0"
bloque1960:
            ' Double hours, triple hours and na each get a wc line but share one 019 perception.
            ' The exempt part is gh and the taxed part is the rest, in cents rounded before
            ' dividing by 100.
            If Val(hs) > 0 Then
                wc(ok) = "Horas Extras Dobles" & hs
                ok = ok + 1
            End If
            If Val(hr) > 0 Then
                wc(ok) = "Horas Extras Triple" & hr
                ok = ok + 1
            End If
            If Val(na) > 0 Then
                wc(ok) = pi & na
                ok = ok + 1
            End If
            If Val(hs) <= 0 And Val(hr) <= 0 And Val(na) <= 0 Then
                cy = ""
            Else
                ei = Val(hs) * 100 + Val(hr) * 100 + Val(na) * 100
                eh = ei - gh
                eh = Int(eh + 0.5)
                vf = vc.createElement("nomina12:Percepcion")
                vg.appendChild(vf)
                vf.setAttribute("TipoPercepcion", "019")
                vf.setAttribute("Clave", "003")
                vf.setAttribute("Concepto", "Horas Extras")
                vf.setAttribute("ImporteGravado", Trim(eh / 100))
                vf.setAttribute("ImporteExento", Trim(gh / 100))
                cy = "|019|003|Horas Extras|" & Trim(eh / 100) & "|" & Trim(gh / 100)
            End If
bloque1970:
            ' Each HorasExtra goes under the last Percepcion node vf. Double hours report gx + gt
            ' days and gv + gs hours, rounded and at least 1, with gl + na paid.
            If (gl + Val(na) * 100) / 100 <= 0 And gj <= 0 Then
                bu = ""
                bt = ""
            Else
                If (gl + Val(na) * 100) / 100 <= 0 Then
                    bu = ""
                Else
                    vj = vc.createElement("nomina12:HorasExtra")
                    vf.appendChild(vj)
                    vj.setAttribute("Dias", Trim(gx + gt))
                    ' CStr followed by + 0.5 adds numerically under Option Strict Off, so 7.4
                    ' hours give 7 and 7.5 give 8.
                    d = Int(CStr(gv + gs) + 0.5)
                    If d = 0 Then
                        d = 1
                    End If
                    vj.setAttribute("TipoHoras", "01")
                    vj.setAttribute("HorasExtra", Trim(d))
                    vj.setAttribute("ImportePagado", Trim((gl + Val(na) * 100) / 100))
                    bu = "|" & Trim(gx + gt) & "|01|" & Trim(d) & "|" & Trim((gl + Val(na) * 100) / 100)
                End If
bloque19705:
                If gj / 100 <= 0 Then
                    bt = ""
                Else
                    vj = vc.createElement("nomina12:HorasExtra")
                    vf.appendChild(vj)
                    vj.setAttribute("Dias", Trim(gw))
                    e = Int(CStr(gu) + 0.5)
                    If e = 0 Then
                        e = 1
                    End If
                    vj.setAttribute("TipoHoras", "02")
                    vj.setAttribute("HorasExtra", Trim(e))
                    vj.setAttribute("ImportePagado", Trim(gj / 100))
                    bt = "|" & Trim(gw) & "|02|" & Trim(e) & "|" & Trim(gj / 100)
                End If
            End If
bloque19706:
            ' nb is 049 whenever the first PERCEA label is PRE.AS: fully exempt when iw is 2
            ' (bloque1971), fully taxed otherwise (bloque1972). Any other label gives a taxed 001.
            If Val(nb) > 0 Then
                wc(ok) = pj & nb
                ok = ok + 1
            Else
                cx = ""
                GoTo bloque1990
            End If
            If VB.Left(iv, 6) <> "PRE.AS" Then
            Else
                If iw = 2 Then
                Else
                    GoTo bloque1972
                End If
bloque1971:
                vf = vc.createElement("nomina12:Percepcion")
                vg.appendChild(vf)
                vf.setAttribute("TipoPercepcion", "049")
                vf.setAttribute("Clave", "004")
                vf.setAttribute("Concepto", Trim(pj))
                vf.setAttribute("ImporteGravado", "0")
                vf.setAttribute("ImporteExento", Trim(Val(nb)))
                cx = "|049|004|" & Trim(pj) & "|0|" & Trim(Val(nb))
                GoTo bloque1990
bloque1972:
                vf = vc.createElement("nomina12:Percepcion")
                vg.appendChild(vf)
                vf.setAttribute("TipoPercepcion", "049")
                vf.setAttribute("Clave", "004")
                vf.setAttribute("Concepto", Trim(pj))
                vf.setAttribute("ImporteGravado", Trim(Val(nb)))
                vf.setAttribute("ImporteExento", "0")
                cx = "|049|004|" & Trim(pj) & "|" & Trim(Val(nb)) & "|0"
                GoTo bloque1990
            End If
bloque1973:
            vf = vc.createElement("nomina12:Percepcion")
            vg.appendChild(vf)
            vf.setAttribute("TipoPercepcion", "001")
            vf.setAttribute("Clave", "004")
            vf.setAttribute("Concepto", Trim(pj))
            vf.setAttribute("ImporteGravado", Trim(Val(nb)))
            vf.setAttribute("ImporteExento", "0")
            cx = "|001|004|" & Trim(pj) & "|" & Trim(Val(nb)) & "|0"
bloque1990:
            ' Each later perception follows one pattern: a positive amount adds a wc line, a
            ' Percepcion node and its chain piece, while zero or less leaves the piece empty so ra
            ' keeps its shape.
            If Val(nl) > 0 Then
                wc(ok) = ph & nl
                ok = ok + 1
            Else
                cw = ""
                GoTo bloque2000
            End If
            vf = vc.createElement("nomina12:Percepcion")
            vg.appendChild(vf)
            vf.setAttribute("TipoPercepcion", "001")
            vf.setAttribute("Clave", "005")
            vf.setAttribute("Concepto", Trim(ph))
            vf.setAttribute("ImporteGravado", Trim(Val(nl)))
            vf.setAttribute("ImporteExento", "0")
            cw = "|001|005|" & Trim(ph) & "|" & Trim(Val(nl)) & "|0"
bloque2000:
            ' mz mirrors nb, using the PRE.PU label (the fourth PERCEA label) and type 010.
            If Val(mz) > 0 Then
                wc(ok) = pg & mz
                ok = ok + 1
            Else
                cv = ""
                GoTo bloque2005
            End If
            If VB.Left([is], 6) <> "PRE.PU" Then
            Else
                If iw = 2 Then
                Else
                    GoTo bloque2002
                End If
bloque2001:
                vf = vc.createElement("nomina12:Percepcion")
                vg.appendChild(vf)
                vf.setAttribute("TipoPercepcion", "010")
                vf.setAttribute("Clave", "006")
                vf.setAttribute("Concepto", Trim(pg))
                vf.setAttribute("ImporteGravado", "0")
                vf.setAttribute("ImporteExento", Trim(Val(mz)))
                cv = "|010|006|" & Trim(pg) & "|0|" & Trim(Val(mz))
                GoTo bloque2005
bloque2002:
                vf = vc.createElement("nomina12:Percepcion")
                vg.appendChild(vf)
                vf.setAttribute("TipoPercepcion", "010")
                vf.setAttribute("Clave", "006")
                vf.setAttribute("Concepto", Trim(pg))
                vf.setAttribute("ImporteGravado", Trim(Val(mz)))
                vf.setAttribute("ImporteExento", "0")
                cv = "|010|006|" & Trim(pg) & "|" & Trim(Val(mz)) & "|0"
                GoTo bloque2005
            End If
bloque2003:
            vf = vc.createElement("nomina12:Percepcion")
            vg.appendChild(vf)
            vf.setAttribute("TipoPercepcion", "001")
            vf.setAttribute("Clave", "006")
            vf.setAttribute("Concepto", Trim(pg))
            vf.setAttribute("ImporteGravado", Trim(Val(mz)))
            vf.setAttribute("ImporteExento", "0")
            cv = "|001|006|" & Trim(pg) & "|" & Trim(Val(mz)) & "|0"
bloque2005:
            If Val(nd) > 0 Then
                wc(ok) = pf & nd
                ok = ok + 1
            Else
                cu = ""
                GoTo bloque2006
            End If
            ' The taxed part is nd less the exemption fo, in cents.
            ei = Val(nd) * 100
            eh = ei - fo
            eh = Int(eh + 0.5)
            vf = vc.createElement("nomina12:Percepcion")
            vg.appendChild(vf)
            vf.setAttribute("TipoPercepcion", "029")
            vf.setAttribute("Clave", "007")
            vf.setAttribute("Concepto", Trim(pf))
            vf.setAttribute("ImporteGravado", Trim(eh / 100))
            vf.setAttribute("ImporteExento", Trim(fo / 100))
            cu = "|029|007|" & Trim(pf) & "|" & Trim(eh / 100) & "|" & Trim(fo / 100)
bloque2006:
            If Val(myv) > 0 Then
                wc(ok) = pe & myv
                ok = ok + 1
            Else
                ct = ""
                GoTo bloque2010
            End If
            ' A COMISION label makes myv a 028 perception; otherwise it is 001.
            If VB.Left(iq, 8) = "COMISION" Then
            Else
                vf = vc.createElement("nomina12:Percepcion")
                vg.appendChild(vf)
                vf.setAttribute("TipoPercepcion", "001")
                vf.setAttribute("Clave", "008")
                vf.setAttribute("Concepto", Trim(pe))
                vf.setAttribute("ImporteGravado", Trim(Val(myv)))
                vf.setAttribute("ImporteExento", "0")
                ct = "|001|008|" & Trim(pe) & "|" & Trim(Val(myv)) & "|0"
                GoTo bloque2010
            End If
bloque2007:
            vf = vc.createElement("nomina12:Percepcion")
            vg.appendChild(vf)
            vf.setAttribute("TipoPercepcion", "028")
            vf.setAttribute("Clave", "008")
            vf.setAttribute("Concepto", Trim(pe))
            vf.setAttribute("ImporteGravado", Trim(Val(myv)))
            vf.setAttribute("ImporteExento", "0")
            ct = "|028|008|" & Trim(pe) & "|" & Trim(Val(myv)) & "|0"
bloque2010:
            If Val(mx) > 0 Then
                wc(ok) = "PTU                " & mx
                ok = ok + 1
            Else
                cs = ""
                GoTo bloque2020
            End If
            ' PTU, Aguinaldo, Prima Vacacional and Prima Dominical each split into the amount less
            ' its exempt part (fc, fk, fh, ff) and that exempt part.
            ei = Val(mx) * 100
            eh = ei - fc
            eh = Int(eh + 0.5)
            vf = vc.createElement("nomina12:Percepcion")
            vg.appendChild(vf)
            vf.setAttribute("TipoPercepcion", "003")
            vf.setAttribute("Clave", "009")
            vf.setAttribute("Concepto", "PTU")
            vf.setAttribute("ImporteGravado", Trim(eh / 100))
            vf.setAttribute("ImporteExento", Trim(fc / 100))
            cs = "|003|009|PTU|" & Trim(eh / 100) & "|" & Trim(fc / 100)
bloque2020:
            If Val(nj) > 0 Then
                wc(ok) = "Aguinaldo          " & nj
                ok = ok + 1
            Else
                cr = ""
                GoTo bloque2021
            End If
            ei = Val(nj) * 100
            eh = ei - fk
            eh = Int(eh + 0.5)
            vf = vc.createElement("nomina12:Percepcion")
            vg.appendChild(vf)
            vf.setAttribute("TipoPercepcion", "002")
            vf.setAttribute("Clave", "010")
            vf.setAttribute("Concepto", "Aguinaldo")
            vf.setAttribute("ImporteGravado", Trim(eh / 100))
            vf.setAttribute("ImporteExento", Trim(fk / 100))
            cr = "|002|010|Aguinaldo|" & Trim(eh / 100) & "|" & Trim(fk / 100)
bloque2021:
            ' The Vacaciones amount is nk less its seventh day mg, which gets its own perception.
            ln = Val(nk) - Val(mg)
            lm = 11
            NUMEROS(ll, ln, lm)
            dw = ll
bloque2030:
            If Val(dw) > 0 Then
                wc(ok) = "Vacaciones         " & dw
                ok = ok + 1
            Else
                cq = ""
                GoTo bloque20301
            End If
            vf = vc.createElement("nomina12:Percepcion")
            vg.appendChild(vf)
            vf.setAttribute("TipoPercepcion", "001")
            vf.setAttribute("Clave", "011")
            vf.setAttribute("Concepto", "Vacaciones")
            vf.setAttribute("ImporteGravado", Trim(Val(dw)))
            vf.setAttribute("ImporteExento", "0")
            cq = "|001|011|Vacaciones|" & Trim(Val(dw)) & "|0"
bloque20301:
            If Val(mg) > 0 Then
                wc(ok) = "Septimo Dia Vac.   " & mg
                ok = ok + 1
            Else
                cp = ""
                GoTo bloque2031
            End If
            vf = vc.createElement("nomina12:Percepcion")
            vg.appendChild(vf)
            vf.setAttribute("TipoPercepcion", "001")
            vf.setAttribute("Clave", "012")
            vf.setAttribute("Concepto", "Septimo Dia Vacaciones")
            vf.setAttribute("ImporteGravado", Trim(Val(mg)))
            vf.setAttribute("ImporteExento", "0")
            cp = "|001|012|Septimo Dia Vacaciones|" & Trim(Val(mg)) & "|0"
bloque2031:
            If Val(nc) > 0 Then
                wc(ok) = "Prima Vacacional   " & nc
                ok = ok + 1
            Else
                co = ""
                GoTo bloque2040
            End If
            ei = Val(nc) * 100
            eh = ei - fh
            eh = Int(eh + 0.5)
            fh = Int(fh + 0.5)
            vf = vc.createElement("nomina12:Percepcion")
            vg.appendChild(vf)
            vf.setAttribute("TipoPercepcion", "021")
            vf.setAttribute("Clave", "013")
            vf.setAttribute("Concepto", "Prima Vacacional")
            vf.setAttribute("ImporteGravado", Trim(eh / 100))
            vf.setAttribute("ImporteExento", Trim(fh / 100))
            co = "|021|013|Prima Vacacional|" & Trim(eh / 100) & "|" & Trim(fh / 100)
bloque2040:
            If Val(ng) > 0 Then
                wc(ok) = "Prima Dominical    " & ng
                ok = ok + 1
            Else
                cn = ""
                GoTo bloque2051
            End If
            ei = Val(ng) * 100
            eh = ei - ff
            eh = Int(eh + 0.5)
            vf = vc.createElement("nomina12:Percepcion")
            vg.appendChild(vf)
            vf.setAttribute("TipoPercepcion", "020")
            vf.setAttribute("Clave", "014")
            vf.setAttribute("Concepto", "Prima Dominical")
            vf.setAttribute("ImporteGravado", Trim(eh / 100))
            vf.setAttribute("ImporteExento", Trim(ff / 100))
            cn = "|020|014|Prima Dominical|" & Trim(eh / 100) & "|" & Trim(ff / 100)
bloque2051:
            ' mm and the three indemnities add wc lines here; the indemnity nodes follow.
            If Val(mm) > 0 Then
                wc(ok) = "Subsidio P/ Empleo " & mm
                ok = ok + 1
            End If
bloque2070:
            If Val(lz) > 0 Then
                wc(ok) = "Indem 90 Dias      " & lz
                ok = ok + 1
            End If
bloque2080:
            If Val(ly) > 0 Then
                wc(ok) = "Indem 20 Dias      " & ly
                ok = ok + 1
            End If
bloque2090:
            If Val(lx) > 0 Then
                wc(ok) = "Prima Antiguedad   " & lx
                ok = ok + 1
            End If
            If Val(lz) <= 0 And Val(ly) <= 0 And Val(lx) <= 0 Then
                cm = ""
                ty = ""
                tz = ""
                ua = ""
            Else
                ' The exempt ev is shared over the indemnities in proportion. uh = ev / ei; ub and
                ' uc are lz and ly times uh; ud is computed from ev in cents as the remainder, so
                ' the three add up to ev. With lz 9000, ly 1000, lx 0 and ev 500000 cents, ub is
                ' 4500, uc 500 and ud 0.
                ei = Val(lz) * 100 + Val(ly) * 100 + Val(lx) * 100
                eh = ei - ev
                eh = Int(eh + 0.5)
                uh = ev / ei
                ub = Int(Val(lz) * uh * 100 + 0.5) / 100
                uc = Int(Val(ly) * uh * 100 + 0.5) / 100
                ud = Int(ev - (ub + uc) * 100 + 0.5) / 100
                ue = Int((Val(lz) - ub) * 100 + 0.5) / 100
                uf = Int((Val(ly) - uc) * 100 + 0.5) / 100
                ug = Int((Val(lx) - ud) * 100 + 0.5) / 100
                If Val(lz) = 0 Then
                    cm = ""
                Else
                    vf = vc.createElement("nomina12:Percepcion")
                    vg.appendChild(vf)
                    vf.setAttribute("TipoPercepcion", "025")
                    vf.setAttribute("Clave", "015")
                    vf.setAttribute("Concepto", "Indem 90 Dias")
                    vf.setAttribute("ImporteGravado", Trim(ue))
                    vf.setAttribute("ImporteExento", Trim(ub))
                    cm = "|025|015|Indem 90 Dias|" & Trim(ue) & "|" & Trim(ub)
                End If
bloque20911:
                If Val(ly) = 0 Then
                    ty = ""
                Else
                    vf = vc.createElement("nomina12:Percepcion")
                    vg.appendChild(vf)
                    vf.setAttribute("TipoPercepcion", "025")
                    vf.setAttribute("Clave", "015")
                    vf.setAttribute("Concepto", "Indem 20 Dias")
                    vf.setAttribute("ImporteGravado", Trim(uf))
                    vf.setAttribute("ImporteExento", Trim(uc))
                    ty = "|025|015|Indem 20 Dias|" & Trim(uf) & "|" & Trim(uc)
                End If
bloque2091:
                If Val(lx) = 0 Then
                    tz = ""
                Else
                    vf = vc.createElement("nomina12:Percepcion")
                    vg.appendChild(vf)
                    vf.setAttribute("TipoPercepcion", "022")
                    vf.setAttribute("Clave", "016")
                    vf.setAttribute("Concepto", "Prima Antiguedad")
                    vf.setAttribute("ImporteGravado", Trim(ug))
                    vf.setAttribute("ImporteExento", Trim(ud))
                    tz = "|022|016|Prima Antiguedad|" & Trim(ug) & "|" & Trim(ud)
bloque20912:
                    ua = ""
                End If
            End If
bloque2100:
            cl = ""
bloque2243:
            If Val(lz) = 0 And Val(ly) = 0 And Val(lx) = 0 Then
                ck = ""
            Else
                ' SeparacionIndemnizacion reports the total sk, the years tc (at least 1) and a
                ' monthly salary sh of md times 30.4. It splits the taxed part eh into
                ' accumulable, at most sh, and not accumulable. With md 400, sh is 12160.00, and a
                ' taxed 20000.00 gives 12160.00 and 7840.00.
                vf = vc.createElement("nomina12:SeparacionIndemnizacion")
                vg.appendChild(vf)
                If Val(lz) > 0 Or Val(ly) > 0 Or Val(lx) > 0 Then
                    sk = Val(lz) + Val(ly) + Val(lx)
                Else
                    sk = 0
                End If
                ln = Val(Str(CDbl(md))) * 30.4
                lm = 11
                NUMEROS(ll, ln, lm)
                sh = ll
                vf.setAttribute("TotalPagado", Trim(sk))
                If tc <= 0 Then
                    tc = 1
                End If
                vf.setAttribute("NumAñosServicio", Trim(tc))
                vf.setAttribute("UltimoSueldoMensOrd", Trim(sh))
                If Val(Str(CDbl(sh))) <= eh / 100 Then
                    sg = sh
                Else
                    sg = Str(eh / 100)
                End If
                vf.setAttribute("IngresoAcumulable", Trim(Val(sg)))
                ' j is truncated to cents, not rounded.
                j = Int((eh / 100 - Val(sg)) * 100) / 100
                vf.setAttribute("IngresoNoAcumulable", Trim(j))
                ck = "|" & Trim(sk) & "|" & Trim(tc) & "|" & Trim(sh) & "|" & Trim(Val(sg)) & "|" & Trim(j)
            End If
        End If
bloque22431:
        ' Deducciones is created only when lb is positive; the Deduccion nodes below are added to
        ' vg.
        If Val(lb) > 0 Then
            vg = vc.createElement("nomina12:Deducciones")
            vh.appendChild(vg)
            If Trim(Val(sb)) > 0 Then
                vg.setAttribute("TotalOtrasDeducciones", Trim(Val(sb)))
                tx = "|" & Trim(Val(sb))
            Else
                tx = ""
            End If
            ' TotalImpuestosRetenidos is the ISR from mf when it is not negative.
            If VB.Left(mf, 1) = "-" Then
                sf = "0"
            Else
                sf = Trim(VB.Right(mf, 11))
            End If
            If Trim(Val(sf)) > "0" Then
                vg.setAttribute("TotalImpuestosRetenidos", Trim(Val(sf)))
                se = "|" & Trim(Val(sf))
            Else
                se = ""
            End If
            sr = tx & se
        Else
            sr = ""
        End If
        ' A negative ISR yields no ISR deduction, since it was reported as subsidy.
        If VB.Left(mf, 1) = "-" Then
            cj = ""
        Else
bloque2130:
            If Val(VB.Right(mf, 11)) > 0 Then
                wd(ol) = "ISR                " & VB.Right(mf, 11)
                ol = ol + 1
            Else
                cj = ""
                GoTo bloque2150
            End If
            vf = vc.createElement("nomina12:Deduccion")
            vg.appendChild(vf)
            vf.setAttribute("TipoDeduccion", "002")
            vf.setAttribute("Clave", "001")
            vf.setAttribute("Concepto", "ISR")
            vf.setAttribute("Importe", Trim(Val(VB.Right(mf, 11))))
            cj = "|002|001|ISR|" & Trim(Val(VB.Right(mf, 11)))
        End If
bloque2150:
        ' Each deduction follows the perception pattern: a positive amount adds a wd line indexed
        ' by ol, a Deduccion node and its chain piece.
        If Val(mj) > 0 Then
            wd(ol) = "IMSS               " & mj
            ol = ol + 1
        Else
            ci = ""
            GoTo bloque2151
        End If
        vf = vc.createElement("nomina12:Deduccion")
        vg.appendChild(vf)
        vf.setAttribute("TipoDeduccion", "021")
        vf.setAttribute("Clave", "002")
        vf.setAttribute("Concepto", "IMSS")
        vf.setAttribute("Importe", Trim(Val(mj)))
        ci = "|021|002|IMSS|" & Trim(Val(mj))
bloque2151:
        If Val(mp) > 0 Then
            wd(ol) = "RCV                " & mp
            ol = ol + 1
        Else
            ch = ""
            GoTo bloque2152
        End If
        vf = vc.createElement("nomina12:Deduccion")
        vg.appendChild(vf)
        vf.setAttribute("TipoDeduccion", "003")
        vf.setAttribute("Clave", "003")
        vf.setAttribute("Concepto", "RCV")
        vf.setAttribute("Importe", Trim(Val(mp)))
        ch = "|003|003|RCV|" & Trim(Val(mp))
bloque2152:
bloque2153:
        ' up is reported as 101, but its wd line uses the oy label and the mo amount, like the
        ' next block.
        If Val(up) > 0 Then
            wd(ol) = oy & mo
            ol = ol + 1
        Else
            i = ""
            GoTo bloque2154
        End If
        vf = vc.createElement("nomina12:Deduccion")
        vg.appendChild(vf)
        vf.setAttribute("TipoDeduccion", "101")
        vf.setAttribute("Clave", "004")
        vf.setAttribute("Concepto", "ISR A PAGAR ANUAL")
        vf.setAttribute("Importe", Trim(Val(up)))
        i = "|101|004|ISR A PAGAR ANUAL|" & Trim(Val(up))
bloque2154:
        If Val(mo) > 0 Then
            wd(ol) = oy & mo
            ol = ol + 1
        Else
            cg = ""
            GoTo bloque2160
        End If
        vf = vc.createElement("nomina12:Deduccion")
        vg.appendChild(vf)
        vf.setAttribute("TipoDeduccion", "004")
        vf.setAttribute("Clave", "004")
        vf.setAttribute("Concepto", Trim(oy))
        vf.setAttribute("Importe", Trim(Val(mo)))
        cg = "|004|004|" & Trim(oy) & "|" & Trim(Val(mo))
bloque2160:
        If Val([me]) > 0 Then
            wd(ol) = "INFONAVIT          " & [me]
            ol = ol + 1
        Else
            cf = ""
            GoTo bloque2170
        End If
        vf = vc.createElement("nomina12:Deduccion")
        vg.appendChild(vf)
        vf.setAttribute("TipoDeduccion", "009")
        vf.setAttribute("Clave", "005")
        vf.setAttribute("Concepto", "Credito INFONAVIT")
        vf.setAttribute("Importe", Trim(Val([me])))
        cf = "|009|005|Credito INFONAVIT|" & Trim(Val([me]))
bloque2170:
        If Val(ne) > 0 Then
            wd(ol) = "FONACOT 1          " & ne
            ol = ol + 1
        Else
            ce = ""
            GoTo bloque2180
        End If
        vf = vc.createElement("nomina12:Deduccion")
        vg.appendChild(vf)
        vf.setAttribute("TipoDeduccion", "011")
        vf.setAttribute("Clave", "006")
        vf.setAttribute("Concepto", "Credito FONACOT 1")
        vf.setAttribute("Importe", Trim(Val(ne)))
        ce = "|011|006|Credito FONACOT 1|" & Trim(Val(ne))
bloque2180:
        If Val(mi) > 0 Then
            wd(ol) = oz & mi
            ol = ol + 1
        Else
            cd = ""
            GoTo bloque2190
        End If
        vf = vc.createElement("nomina12:Deduccion")
        vg.appendChild(vf)
        vf.setAttribute("TipoDeduccion", "004")
        vf.setAttribute("Clave", "007")
        vf.setAttribute("Concepto", Trim(oz))
        vf.setAttribute("Importe", Trim(Val(mi)))
        cd = "|004|007|" & Trim(oz) & "|" & Trim(Val(mi))
bloque2190:
        If Val(nf) > 0 Then
            wd(ol) = pd & nf
            ol = ol + 1
        Else
            cc = ""
            GoTo bloque2200
        End If
        vf = vc.createElement("nomina12:Deduccion")
        vg.appendChild(vf)
        vf.setAttribute("TipoDeduccion", "004")
        vf.setAttribute("Clave", "008")
        vf.setAttribute("Concepto", Trim(pd))
        vf.setAttribute("Importe", Trim(Val(nf)))
        cc = "|004|008|" & Trim(pd) & "|" & Trim(Val(nf))
bloque2200:
        If Val(mv) > 0 Then
            wd(ol) = pc & mv
            ol = ol + 1
        Else
            cb = ""
            GoTo bloque22001
        End If
        vf = vc.createElement("nomina12:Deduccion")
        vg.appendChild(vf)
        vf.setAttribute("TipoDeduccion", "004")
        vf.setAttribute("Clave", "009")
        vf.setAttribute("Concepto", Trim(pc))
        vf.setAttribute("Importe", Trim(Val(mv)))
        cb = "|004|009|" & Trim(pc) & "|" & Trim(Val(mv))
bloque22001:
        If Val(ts) > 0 Then
            wd(ol) = pc & mv
            ol = ol + 1
        Else
            tu = ""
            GoTo bloque2210
        End If
        vf = vc.createElement("nomina12:Deduccion")
        vg.appendChild(vf)
        vf.setAttribute("TipoDeduccion", "071")
        vf.setAttribute("Clave", "015")
        vf.setAttribute("Concepto", Trim("Ajuste Subsidio a Empleo"))
        vf.setAttribute("Importe", Trim(Val(ts)))
        tu = "|071|015|" & Trim("Ajuste Subsidio a Empleo") & "|" & Trim(Val(ts))
bloque2210:
        If Val(ms) > 0 Then
            wd(ol) = pb & ms
            ol = ol + 1
        Else
            ca = ""
            GoTo bloque2211
        End If
        vf = vc.createElement("nomina12:Deduccion")
        vg.appendChild(vf)
        vf.setAttribute("TipoDeduccion", "004")
        vf.setAttribute("Clave", "010")
        vf.setAttribute("Concepto", Trim(pb))
        vf.setAttribute("Importe", Trim(Val(ms)))
        ca = "|004|010|" & Trim(pb) & "|" & Trim(Val(ms))
bloque2211:
        ' FALTAS values 0 and 3 label ml as Pension Alimenticia with type 007; any other value
        ' gives Fondo de Ahorro with type 004. FALTAS1 does the same for ii.
        If pk = 0 Or pk = 3 Then
            lg = "Pension Alimenticia"
            ss = "007"
        Else
            lg = "Fondo de Ahorro    "
            ss = "004"
        End If
bloque2220:
        If Val(ml) > 0 Then
            wd(ol) = lg & ml
            ol = ol + 1
        Else
            bz = ""
            GoTo bloque2221
        End If
        vf = vc.createElement("nomina12:Deduccion")
        vg.appendChild(vf)
        vf.setAttribute("TipoDeduccion", ss)
        vf.setAttribute("Clave", "011")
        vf.setAttribute("Concepto", Trim(lg))
        vf.setAttribute("Importe", Trim(Val(ml)))
        bz = "|" & ss & "|011|" & Trim(lg) & "|" & Trim(Val(ml))
bloque2221:
        If ix = 0 Or ix = 3 Then
            by = "Pension Alimenticia"
            ss = "007"
        Else
            by = "Fondo de Ahorro    "
            ss = "004"
        End If
bloque2225:
        If Val(ii) > 0 Then
            wd(ol) = by & ii
            ol = ol + 1
        Else
            bx = ""
            GoTo bloque2230
        End If
        vf = vc.createElement("nomina12:Deduccion")
        vg.appendChild(vf)
        vf.setAttribute("TipoDeduccion", ss)
        vf.setAttribute("Clave", "012")
        vf.setAttribute("Concepto", Trim(by))
        vf.setAttribute("Importe", Trim(Val(ii)))
        bx = "|" & ss & "|012|" & Trim(by) & "|" & Trim(Val(ii))
bloque2230:
        If Val(mq) > 0 Then
            wd(ol) = pa & mq
            ol = ol + 1
        Else
            bw = ""
            GoTo bloque2240
        End If
        vf = vc.createElement("nomina12:Deduccion")
        vg.appendChild(vf)
        vf.setAttribute("TipoDeduccion", "004")
        vf.setAttribute("Clave", "013")
        vf.setAttribute("Concepto", Trim(pa))
        vf.setAttribute("Importe", Trim(Val(mq)))
        bw = "|004|013|" & Trim(pa) & "|" & Trim(Val(mq))
bloque2240:
        If Val(mr) > 0 Then
            wd(ol) = ip & mr
            ol = ol + 1
        Else
            bv = ""
            GoTo bloque2241
        End If
        vf = vc.createElement("nomina12:Deduccion")
        vg.appendChild(vf)
        vf.setAttribute("TipoDeduccion", "004")
        vf.setAttribute("Clave", "014")
        vf.setAttribute("Concepto", Trim(ip))
        vf.setAttribute("Importe", Trim(Val(mr)))
        bv = "|004|014|" & Trim(ip) & "|" & Trim(Val(mr))
bloque2241:
        ' OtrosPagos is needed when the ISR is negative, there is an ISR in favour tr, or tv asks
        ' for the zero subsidy.
        If VB.Left(mf, 1) = "-" Or Val(tr) > 0 Or tv = "S" Then
        Else
            br = ""
            bs = ""
            sq = ""
            GoTo bloque2244
        End If
bloque22411:
bloque22412:
        vg = vc.createElement("nomina12:OtrosPagos")
        vh.appendChild(vg)
        If Val(tr) > 0 Then
        Else
            br = ""
            GoTo bloque224122
        End If
bloque224121:
        vf = vc.createElement("nomina12:OtroPago")
        vg.appendChild(vf)
        vf.setAttribute("TipoOtroPago", "005")
        vf.setAttribute("Clave", "018")
        vf.setAttribute("Concepto", "ISR a Favor")
        vf.setAttribute("Importe", Trim(Val(tr)))
        br = "|005|018|ISR a Favor|" & Trim(Val(tr))
bloque224122:
        ' With tv "S", the subsidy other payment is 0.00 and SubsidioAlEmpleo carries nh, with 0
        ' written as 0.00.
        If tv = "S" Then
        Else
            bs = ""
            sq = ""
            GoTo bloque2241221
        End If
bloque2241231:
        vf = vc.createElement("nomina12:OtroPago")
        vg.appendChild(vf)
        vf.setAttribute("TipoOtroPago", "002")
        vf.setAttribute("Clave", "017")
        vf.setAttribute("Concepto", "Subsidio para el Empleo")
        vf.setAttribute("Importe", "0.00")
        bs = "|002|017|Subsidio para el Empleo|0.00"
bloque224131:
        If Val(nh) = 0 Then
            nh = "0.00"
        End If
        If Val(nh) >= 0 Then
            vg = vc.createElement("nomina12:SubsidioAlEmpleo")
            ' SubsidioAlEmpleo goes under the OtroPago vf; vg is reused to hold it.
            vf.appendChild(vg)
            vg.setAttribute("SubsidioCausado", Trim(Val(nh)))
            sq = "|" & Trim(Val(nh))
        Else
            sq = ""
        End If
        GoTo bloque2244
bloque2241221:
        ' Without tv, a negative ISR becomes a subsidy other payment of li, and SubsidioAlEmpleo
        ' is written only for a positive nh. Otherwise the pieces are cleared.
        If VB.Left(mf, 1) = "-" Then
            li = VB.Right(mf, 11)
            lh = "      0.0"
        Else
            bs = ""
            sq = ""
            lh = VB.Right(mf, 11)
            li = "        .00"
            GoTo bloque2244
        End If
bloque224123:
        vf = vc.createElement("nomina12:OtroPago")
        vg.appendChild(vf)
        vf.setAttribute("TipoOtroPago", "002")
        vf.setAttribute("Clave", "017")
        vf.setAttribute("Concepto", "Subsidio para el Empleo")
        vf.setAttribute("Importe", Trim(Val(li)))
        bs = "|002|017|Subsidio para el Empleo|" & Trim(Val(li))
bloque22413:
        If Val(nh) > 0 Then
            vg = vc.createElement("nomina12:SubsidioAlEmpleo")
            vf.appendChild(vg)
            vg.setAttribute("SubsidioCausado", Trim(Val(nh)))
            sq = "|" & Trim(Val(nh))
        Else
            sq = ""
        End If
bloque2244:
bloque2415:
bloque2450:
        ' Only wc and wd entries 1 to 24 are cleared. ol and ok restart at 1, and the exempt
        ' accumulators at zero.
        For lf = 1 To 24
            wc(lf) = ""
            wd(lf) = ""
        Next lf
bloque2460:
        ol = 1
        ok = 1
        gg = 0
        fi = 0
        fl = 0
        fd = 0
        fj = 0
        fm = 0
        fe = 0
        bq = 0
        bp = 0
        bo = 0
        bn = 0
        bm = 0
        bl = 0
        bo = 0
        bk = 0
        bj = 0
        bi = 0
        bh = 0
        bq = 0
        bm = 0
        bl = 0
        bg = 0
        bn = 0
        bf = 0
        bo = 0
        be = 0
        bp = 0
        bd = 0
        bc = 0
        bb = 0
        ba = 0
bloque2470:
        If Not (VB.Right(nx, 2) > "25") Then
            dl = "20"
        Else
            dl = "19"
        End If
        ' ra is the Nomina's part of the signed chain. The seal covers this string, not the XML,
        ' so its pieces must list the same values in the order the nodes were created; a node
        ' added above needs its piece at the matching position here.
        ra = dm & di & rw & ru & dg & df & de & db & dc & da & cz & cy & bu & bt & cx & cw & cv & cu & h & ct & cs & cr & cq & cp & co & cn & cm & ty & tz & ua & cl & ck & sr & cj & ci & ch & i & cg & cf & ce & cd & cc & cb & tu & ca & bz & bx & bw & bv & br & bs & sq
        ' qy collects the Nomina pieces of every record in the group; the pieces are cleared below
        ' for the next record.
        qy = qy & ra
        er = ""
        eq = ""
        el = ""
        rm = ""
        ek = ""
        ej = ""
        eg = ""
        ef = ""
        ee = ""
        ed = ""
        ec = ""
        eb = ""
        ea = ""
        dz = ""
        dy = ""
        dx = ""
        dv = ""
        du = ""
        dt = ""
        ds = ""
        dr = ""
        dq = ""
        dp = ""
        [do] = ""
        dm = ""
        di = ""
        rw = ""
        ru = ""
        dg = ""
        df = ""
        de = ""
        db = ""
        dc = ""
        da = ""
        cz = ""
        cy = ""
        cx = ""
        cw = ""
        cv = ""
        cu = ""
        ct = ""
        cs = ""
        cr = ""
        cq = ""
        cp = ""
        co = ""
        cn = ""
        cm = ""
        cl = ""
        ck = ""
        sr = ""
        cj = ""
        ci = ""
        ch = ""
        cg = ""
        cf = ""
        ce = ""
        cd = ""
        cc = ""
        cb = ""
        tu = ""
        ca = ""
        bz = ""
        bx = ""
        bw = ""
        bv = ""
        bu = ""
        bt = ""
        br = ""
        bs = ""
        sq = ""
        sp = ""
        h = ""
        i = ""
        GoTo bloque2490
bloque82000:
        ' Runs at the end of pass 4. The chain is header qv, concept qw, qx and the Nomina pieces
        ' qy, closed by "||"; the four parts are then cleared for the next employee.
        az = qv & qw & qx & qy & "||"
        qv = ""
        qw = ""
        qx = ""
        qy = ""
        ' An employee with any record marked "T" (rd), or whose last record is marked (qi), is
        ' listed as already stamped and not sent.
        If rd = 1 Then
            rd = 0
            List2.Items.Add("COMPROBANTE TIMBRADO EMPLEADO " & np)
            GoTo bloque2485
        End If
        If qi = "T" Then
            List2.Items.Add("COMPROBANTE TIMBRADO EMPLEADO " & np)
            GoTo bloque2485
        End If
        ' An employee whose every record was left out in pass 4 (no perceptions or a negative
        ' net, listed above) has no complement: as in duro18, no receipt is signed or sent.
        If ve.nodeName <> "cfdi:Complemento" Then
            GoTo bloque2485
        End If
        ' The chain is stored as the namespace of a chain1 element in a UTF-8 document, so saving
        ' writes its UTF-8 bytes between "[" and "]". The loop reads the file one byte at a time
        ' and keeps everything from "[" up to the first "]", so a "]" inside a field would end the
        ' chain there.
        vl = New MSXML2.DOMDocument
        vn = vl.createProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
        vl.insertBefore(vn, vl.documentElement)
        vm = vl.createNode(1, "chain1", "[" & az & "]")
        vl.appendChild(vm)
        vl.save(CurDir() & "\cadena.txt")
        FileOpen(9, CurDir() & "\cadena.txt", OpenMode.Random, , , 1)
        n = 1
        sx = 0
        sy = 0
        Do
bloque90051:
            If n > LOF(9) / 1 + 1 Then
                FileClose(9)
                Exit Do
            End If
            FileGet(9, sw, n, True)
            If sw = "[" Then
                sx = 1
            End If
            If sw = "]" Then
                sy = 1
            End If
            If sx = 1 And sy = 0 Then
                su = su & sw
            End If
            n = n + 1
        Loop
bloque930:
        ' Drops the leading "[" that the loop kept.
        az = VB.Right(su, Len(su) - 1)
        su = ""
        ' cadena.txt is rewritten with exactly the chain's bytes, one per 1-byte record, with no
        ' declaration or line break around them.
        Kill(CurDir() & "\cadena.txt")
        ay = Len(az)
        FileOpen(9, CurDir() & "\cadena.txt", OpenMode.Random, , , 1)
        For ax = 1 To Len(az)
            sw = Mid(az, ax, 1)
            FilePut(9, sw, CInt(ax), True)
        Next ax
        FileClose(9)
        ' openssl signs the bytes with SHA-256 and the private key in nocer.pem, writing the
        ' binary signature to MD5F.TXT, then base64-encodes it into SELLO.TXT. ShellandWait runs
        ' each command in turn.
        aw = ShellandWait("openssl dgst -sha256 -sign " & CurDir() & "\nocer.pem -out " & CurDir() & "\MD5F.TXT " & CurDir() & "\cadena.txt", 0)
        av = ShellandWait("openssl enc -base64 -in " & CurDir() & "\MD5F.TXT -out " & CurDir() & "\SELLO.TXT", 0)
        ' bloque9000 reads SELLO.TXT without the line breaks of the base64 output and returns to
        ' bloque203 because qg is 3.
        jx = CurDir() & "\SELLO.TXT"
        ju = 0
        qg = 3
        GoTo bloque9000
bloque203:
        au = Trim(jw)
        ' Sello was written empty in the header and is filled only now, after the chain was
        ' signed; cfdi.xml is then saved and reread as UTF-8 text for sending.
        vd.setAttribute("Sello", au)
        vc.save(CurDir() & "\cfdi.xml")
        sn = My.Computer.FileSystem.ReadAllText(CurDir() & "\cfdi.xml", System.Text.Encoding.UTF8)
        ' With timbrarCfdi, the receipt goes through TimbrarConPac with provider ri. Otherwise
        ' only ri "1" has a test path, and any other value ends the run through bloque7500.
        If timbrarCfdi Then
            wh = TimbrarConPac(ri, Trim(jb), Trim(ja), sn)
        ElseIf ri = "1" Then
            wh = timbrar1(Trim(jb), Trim(ja), sn, True)
        Else
            MsgBox("!! Prueba Timbrado NO esta habilitada para este PAC. Debe usar Timbrar CFDI.!!")
            FileClose()
            GoTo bloque7500
        End If
        ' wh(1) is the status compared with "200", and wh(3) is the raw response.
        wi = wh(1)
        wj = wh(2)
        wk = wh(3)
        ' For providers 4 and 2, the response text is parsed and the status rewritten: success
        ' becomes "200", failure the error text re.
        If ri = "4" Then
            rf = ""
            re = ""
            rg = ""
            rh = ""
            procesarRespuesta1(wk, rf, re, rh, rg)
            If rf = "True" Then
                wi = "200"
            Else
                wi = re
            End If
        Else
        End If
        If ri = "2" Then
            rf = ""
            re = ""
            rg = ""
            rh = ""
            procesarRespuesta(wk, rf, re, rh, rg)
            If rf = "Comprobante timbrado satisfactoriamente" Then
                wi = "200"
            Else
                wi = re
            End If
        Else
        End If
        ' A receipt is accepted when the status is 200 and wh(4) is zero: it is counted in rl,
        ' stored by GuardarTimbre with the parsed rh or the raw response, and io moves to the next
        ' folio. Anything else is counted in rk and its wh(5) text logged to ERROR.TXT.
        If wi = "200" And Val(wh(4)) = 0 Then
            List2.Items.Add("Comprobante validado Empleado no. " & Mid(vp, 1, 4))
            Label22.Text = wh(6)
            rl = rl + 1
            If timbrarCfdi Then GuardarTimbre(vc, If(ri = "2" Or ri = "4", rh, wk), ri, np, im, io, pl, tb, sz, ta)
            io = io + 1
        Else
            List2.Items.Add("Error comprobante: " & wi & " Empleado no. " & Mid(vp, 1, 4))
            rk = rk + 1
            PrintLine(10, wh(5) & "Empleado no. " & Mid(vp, 1, 4))
        End If
bloque2485:
        ' Returns to the caller of bloque82000: 10 for end of file, 11 for a new employee.
        If qh = 10 Then
            GoTo retorno10
        End If
        If qh = 11 Then
            GoTo retorno11
        End If
bloque2490:
        ' Every record ends here; bloque890 then stores its employee number in lv, and bloque900
        ' moves to the next record.
        gg = 0
        fi = 0
        fl = 0
        fd = 0
        fj = 0
        fm = 0
        fe = 0
        bq = 0
        bp = 0
        bo = 0
        bn = 0
        bm = 0
        bl = 0
        bo = 0
        bk = 0
        bj = 0
        bi = 0
        bh = 0
        bq = 0
        bm = 0
        bl = 0
        bg = 0
        bn = 0
        bf = 0
        bo = 0
        be = 0
        bp = 0
        bd = 0
        bc = 0
        bb = 0
        ba = 0
        FileClose(7)
        FileClose(9)
        GoTo bloque890
bloque3000:
        ' ns is set only by a record that passed the filters.
        If ns = 0 Then
            GoTo bloque5490
        End If
        GoTo bloque6000
bloque4670:
        ' at is the hire date (ddmmyy) at 73 of the master record. [as] at 49 gives ar, seven
        ' sixths of it, rounded.
        at = Mid(vp, 73, 6)
        [as] = Val(Mid(vp, 49, 12))
bloque4680:
        ar = Int([as] * 7 / 6 + 0.5)
        If Not (VB.Right(at, 2) > "25") Then
            dl = "20"
        Else
            dl = "19"
        End If
        ' Both dates become ddmmyyyy with the same cut-off at 25.
        at = VB.Left(at, 4) & dl & VB.Right(at, 2)
        If Not (VB.Right(ie, 2) > "25") Then
            dl = "20"
        Else
            dl = "19"
        End If
        ie = VB.Left(ie, 4) & dl & VB.Right(ie, 2)
bloque4700:
        aq = Val(VB.Right(at, 4))
        ap = Val(VB.Right(ie, 4))
bloque4710:
        ' ao is the number of full years strictly between the hire year and the period-end year;
        ' it is -1 when both fall in the same year.
        ao = ap - aq - 1
bloque4720:
        If ao >= 0 Then
        Else
            GoTo bloque4810
        End If
bloque4730:
        ' DIAMES1, given a month in qa, fills qc and qb. am = an - km + 1 is the inclusive count
        ' from the hire date to 31/12, and al the count from 1/1 to the period end.
        qa = Val(Mid(at, 3, 2))
        DIAMES1(qa, qc, qb)
        km = qc - (qb - Val(VB.Left(at, 2)))
bloque4740:
        qa = 12
        DIAMES1(qa, qc, qb)
        an = qc - (qb - 31)
bloque4750:
        am = an - km + 1
bloque4770:
        qa = 1
        DIAMES1(qa, qc, qb)
        km = qc - (qb - 1)
bloque4780:
        qa = Val(Mid(ie, 3, 2))
        DIAMES1(qa, qc, qb)
        an = qc - (qb - Val(VB.Left(ie, 2)))
bloque4790:
        al = an - km + 1
bloque4800:
        ak = Int(ao * 365) + am + al
bloque4810:
        ' When the hire month-day is later than the end's, the partial first and last years are
        ' added to ao whole years. Otherwise ao + 1 whole years are counted, and bloque4850 adds
        ' the days from the hire day to the end day. For a hire in the same year, the result is
        ' just the inclusive day count.
        If Mid(at, 3, 2) & Mid(at, 1, 2) > Mid(ie, 3, 2) & Mid(ie, 1, 2) Then
            ak = Int(ao * 365) + am + al
        Else
            ak = (ao + 1) * 365
            GoTo bloque4850
        End If
bloque4820:
        ' kk is the seniority in days. Vacaciones turns the years in qd into qe, which is lowered
        ' by one when kk is positive. Above 365 days, kk is replaced by iu, the partial-year days
        ' just counted.
        kk = ak
        qd = kk / 365
        Vacaciones(qd, qe, qf)
        iu = am + al
bloque4830:
        If kk > 0 Then
            qe = qe - 1
        End If
bloque4840:
        If kk > 365 Then
            kk = iu
        End If
        GoTo bloque4891
bloque4850:
        qa = Val(Mid(at, 3, 2))
        DIAMES1(qa, qc, qb)
        km = qc - (qb - Val(VB.Left(at, 2)))
bloque4860:
        qa = Val(Mid(ie, 3, 2))
        DIAMES1(qa, qc, qb)
        an = qc - (qb - Val(VB.Left(ie, 2)))
bloque4870:
        kk = ak + (an - km + 1)
        aj = kk
        qd = kk / 365
        Vacaciones(qd, qe, qf)
        iu = an - km + 1
bloque4880:
        If kk > 0 Then
            qe = qe - 1
        End If
bloque4890:
        If kk > 365 Then
            kk = iu
        End If
bloque4891:
        GoTo bloque27502
bloque5490:
        ' Reached after the last pass when no record passed the filters.
        MsgBox("El Departamento " & pn & " no se ha capturado")
        FileClose()
        ' The reload sorts NOMAS under the same lock this run holds: it is released first.
        If Dir(La400.Text & "duro51" & pl & ".txt") <> "" Then Kill(La400.Text & "duro51" & pl & ".txt")
        duro51_LOAD1(Me, New System.EventArgs())
        GoTo bloque6000
bloque6700:
        ' Binary search of the history for employee number ky: kv is the position probed, starting
        ' at the last record, and ks is the step, halved at every probe.
        kw = LOF(6) / 600
        kv = LOF(6) / 600
        ku = Int(kv)
        ai = kv - ku + 1
bloque6710:
        kt = kw
        ks = kv
bloque6711:
        ' An empty history skips the scan; fj, fm and fe keep their values.
        If LOF(6) / 600 = 0 Then
        Else
            Do
bloque6720:
                If kw < 1 Then
                    kw = 1
                End If
bloque6730:
                If kw > LOF(6) / 600 Then
                    kw = LOF(6) / 600
                End If
bloque6740:
                FileGet(6, vr, kw, True)
bloque6750:
                ' Once the step falls below 0.01, the search ends without summing. With 100
                ' records and the employee absent, that takes 14 halvings.
                If ks < 0.01 Then
                    GoTo bloque6795
                End If
bloque6770:
                kt = kt / 2
                ks = ks / 2
bloque6780:
                kr = Mid(vr, 1, 4)
                ' Any record of ky ends the search; the employee may have others before it.
                If kr = ky Then
                    Exit Do
                End If
bloque6781:
                If kr > ky Then
                    kw = kw - kt
                    kv = kv - ks
                    kw = Int(kv)
                    ku = Int(kv)
                    ai = kv - ku + 1
                Else
bloque6782:
                    If Not (kr < ky) Then
                        Exit Do
                    End If
                    kw = kw + kt
                    kv = kv + ks
                    kw = Int(kv)
                    ku = Int(kv)
                    ai = kv - ku + 1
                End If
            Loop
            ' Walks back to the last record before the employee (or to record 1), since the search
            ' can land on any of the employee's records.
            Do
bloque6785:
                If kw <= 0 Then
                    kw = 1
                    Exit Do
                End If
                If kw > LOF(6) / 600 Then
                    GoTo bloque6795
                End If
                FileGet(6, vr, kw, True)
                kq = vr
                kr = Mid(kq, 1, 4)
                If kr < ky Then
                    Exit Do
                End If
                kw = kw - 1
            Loop
            ' Walks forward over the employee's records until a higher number or the end of the
            ' file.
            Do
bloque6786:
                If kw > LOF(6) / 600 Then
                    Exit Do
                End If
bloque6787:
                FileGet(6, vr, kw, True)
                kq = vr
bloque6789:
                kr = Mid(kq, 1, 4)
bloque6791:
                If kr > ky Then
                    Exit Do
                End If
bloque6792:
                If kr = ky Then
                Else
                    GoTo bloque6794
                End If
bloque6793:
                ' A date at 425 of the current record, when present, replaces 1 January as the
                ' start of the window.
                If Val(il) > 1 Then
                    ij = il
                End If
                ' Dates are turned from ddmmyy into yyyymmdd so that text comparison orders them:
                ' "150324" becomes "20240315".
                ah = Mid(kq, 12, 6)
                ag = Mid(ah, 5, 2) & Mid(ah, 3, 2) & Mid(ah, 1, 2)
                If Mid(ag, 1, 2) >= "00" And Mid(ag, 1, 2) <= "25" Then
                    dl = "20"
                Else
                    dl = "19"
                End If
                ag = dl & ag
                af = Mid(ij, 5, 2) & Mid(ij, 3, 2) & Mid(ij, 1, 2)
                If Mid(af, 1, 2) >= "00" And Mid(af, 1, 2) <= "25" Then
                    ae = "20"
                Else
                    ae = "19"
                End If
                af = ae & af
                ad = Mid(im, 5, 2) & Mid(im, 3, 2) & Mid(im, 1, 2)
                If Mid(ad, 1, 2) >= "00" And Mid(ad, 1, 2) <= "25" Then
                    ac = "20"
                Else
                    ac = "19"
                End If
                ad = ac & ad
                If kx = 5 Then
                Else
                    If ag >= af And ag < ad Then
                        kz = kz + Val(Mid(kq, 417, 8))
                        ab = ab + Val(Mid(kq, 337, 8))
                        GoTo bloque6794
                    End If
                End If
bloque67931:
                ' History records dated from the window start up to, but not including, the
                ' current date im add the fields that nc, nj and mx come from to fj, fm and fe, in
                ' cents.
                If ag >= af And ag < ad Then
                    fj = fj + Val(Mid(kq, 96, 11)) * 100
                    fm = fm + Val(Mid(kq, 60, 11)) * 100
                    fe = fe + Val(Mid(kq, 258, 11)) * 100
                End If
bloque6794:
                kw = kw + 1
            Loop
        End If
bloque6795:
        ' kx is 5 on entry from bloque5811, so the scan returns to bloque581.
        If kx = 5 Then
            GoTo bloque581
        End If
bloque25000:
bloque25040:
        ' Turns the period start ny into a day number kf, like bloque35000 but always in the
        ' 2000s, then returns to bloque241251.
        aa = Val(Mid(ny, 1, 2))
        z = Val(Mid(ny, 4, 2))
        y = 2000 + Val(VB.Right(ny, 2))
bloque25070:
        ' x marks a year divisible by 4 as leap.
        If y / 4 > Int(y / 4) Then
            x = 0
        Else
            x = 1
        End If
bloque25080:
        y = y - 1
bloque25090:
bloque25290:
        ' w is the number of days in the months before the date's month, plus 1 in a leap year
        ' from March on.
        z = z - 1
bloque25300:
        If z = 1 Then
            w = 31
        End If
bloque25310:
        If z = 2 Then
            w = 59
        End If
bloque25320:
        If z = 3 Then
            w = 90
        End If
bloque25330:
        If z = 4 Then
            w = 120
        End If
bloque25340:
        If z = 5 Then
            w = 151
        End If
bloque25350:
        If z = 6 Then
            w = 181
        End If
bloque25360:
        If z = 7 Then
            w = 212
        End If
bloque25370:
        If z = 8 Then
            w = 243
        End If
bloque25380:
        If z = 9 Then
            w = 273
        End If
bloque25390:
        If z = 10 Then
            w = 304
        End If
bloque25400:
        If z = 11 Then
            w = 334
        End If
bloque25410:
        If z = 12 Then
            w = 365
        End If
bloque25420:
        If z = 0 Then
            w = 0
        End If
bloque25430:
        If x = 1 And z > 1 Then
            w = w + 1
        End If
bloque25440:
        v = w + aa
bloque25100:
        ' kf = 365 * (year - 1) + (year - 1) / 4 - 1 + day of year, truncated; only differences
        ' between day numbers and their remainder by 7 are used. 15/03/24 gives 738974.
        u = y / 4
        t = y - u
bloque25110:
        kf = u * 366 + t * 365 - 1
bloque25120:
        kf = Int(kf + v)
        GoTo bloque241251
bloque35000:
        ' The same day-number calculation for ho, with the cut-off at 25 for the century; hp picks
        ' the return point.
        w = 0
        If VB.Right(ho, 2) >= "00" And VB.Right(ho, 2) <= "25" Then
            dl = "20"
        Else
            dl = "19"
        End If
        aa = Val(Mid(ho, 1, 2))
        z = Val(Mid(ho, 4, 2))
        y = Val(dl & VB.Right(ho, 2))
        If y / 4 > Int(y / 4) Then
            x = 0
        Else
            x = 1
        End If
bloque35080:
        y = y - 1
        z = z - 1
        If z = 1 Then
            w = 31
        End If
        If z = 2 Then
            w = 59
        End If
        If z = 3 Then
            w = 90
        End If
        If z = 4 Then
            w = 120
        End If
        If z = 5 Then
            w = 151
        End If
        If z = 6 Then
            w = 181
        End If
        If z = 7 Then
            w = 212
        End If
        If z = 8 Then
            w = 243
        End If
        If z = 9 Then
            w = 273
        End If
        If z = 10 Then
            w = 304
        End If
        If z = 11 Then
            w = 334
        End If
        If z = 12 Then
            w = 365
        End If
        If z = 0 Then
            w = 0
        End If
        If x = 1 And z > 1 Then
            w = w + 1
        End If
        v = w + aa
        u = y / 4
        t = y - u
        kf = u * 366 + t * 365 - 1
        kf = Int(kf + v)
        If hp = 1 Then
            GoTo bloque1001
        End If
        If hp = 2 Then
            GoTo bloque1005
        End If
bloque21000:
        ' Walks he days from hn. The remainder of a day number by 7 gives the weekday, 0 being
        ' Sunday: 738974 (15/03/24) leaves 5, a Friday. Sundays are counted in hd, nu gets a
        ' weekday code, and hf picks the return point.
        For lf = 1 To he
bloque19000:
            kq = Int(hn / 7)
            s = kq * 7
            r = Int(CDbl(hn - s))
            If r = 0 Then
                q = "DOMINGO"
                nu = 8
                hd = hd + 1
            End If
            If r = 1 Then
                q = "LUNES"
                nu = 18
            End If
            If r = 2 Then
                q = "MARTES"
                nu = 28
            End If
            If r = 3 Then
                q = "MIERCOLES"
                nu = 38
            End If
            If r = 4 Then
                q = "JUEVES"
                nu = 48
            End If
            If r = 5 Then
                q = "VIERNES"
                nu = 58
            End If
            If r = 6 Then
                q = "SABADO"
                nu = 68
            End If
bloque21110:
            hn = hn + 1
        Next lf
        p = 0
        If hf = 1 Then
            GoTo bloque19051
        End If
        If hf = 2 Then
            GoTo bloque19052
        End If
bloque5000:
        ' Leaves in o the position of the last non-space character of dk, or 0 when dk is blank or
        ' empty: "0123   " gives 4.
        For o = Len(dk) To 1 Step -1
            If Mid(dk, o, 1) = " " Then
            Else
                Exit For
            End If
bloque5010:
        Next o
bloque5020:
        dj = o
        If qg = 4 Then
            GoTo bloque63
        End If
        If qg = 5 Then
            GoTo bloque65
        End If
bloque9000:
        ' Reads the file named jx as UTF-8 into jw, dropping CR and LF after the first character,
        ' so "AB" CR LF "CD" gives "ABCD". qg picks the return point.
        n = 1
        ju = 0
        jw = ""
bloque9005:
        vx = My.Computer.FileSystem.ReadAllText(jx, System.Text.Encoding.UTF8)
        For lf = 1 To Len(vx)
            If ju = 0 Then
                ju = 1
            Else
bloque9001:
                If Mid(vx, lf, 1) = vbLf Then
                    GoTo bloque9020
                End If
                If Mid(vx, lf, 1) = vbCr Then
                    GoTo bloque9020
                End If
            End If
bloque9010:
            jw = jw & Mid(vx, lf, 1)
bloque9020:
        Next lf
bloque9030:
        If qg = 1 Then
            GoTo bloque201
        End If
        If qg = 2 Then
            GoTo bloque211
        End If
        If qg = 3 Then
            GoTo bloque203
        End If
bloque6000:
        FileClose()
bloque7000:
        ' Summary of accepted and rejected receipts. With any rejection, RECORD1.TXT gets 14 and
        ' duro63 is shown.
        List2.Items.Add("Validados    = " & Str(rl))
        List2.Items.Add("No validados = " & Str(rk))
        If rk > 0 Then
            FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
            PrintLine(1, 14)
            FileClose(1)
            My.Forms.duro63.ShowDialog()
        End If
        ProgressBar1.Visible = False
bloque7500:
        ' The normal end and the unsupported-provider exit release the marker here; exits taken
        ' before the marker exists jump to bloque8000 instead.
        FileClose()
        If Dir(La400.Text & "duro51" & pl & ".txt") <> "" Then
            Kill(La400.Text & "duro51" & pl & ".txt")
        End If
bloque8000:
        FileClose()
        ProgressBar1.Visible = False
bloque11112:
    End Sub

End Class
