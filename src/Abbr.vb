' Splits a free-form street name into a direction prefix, a name, a table-recognized word after
' the name and a trailing direction, shortening words through a lookup table. abbr cleans and
' upper-cases the input and cuts it into at most eight words. It looks each word up in the text
' that InitAbbrTable builds, then places the words by position rules. Results fill five fields
' read through the properties and are also returned joined by tildes, so each call replaces the
' last result.
Option Strict Off
Option Explicit On 

Public Class Abbr
    ''' <summary>
    ''' Entries are LONG&gt;SHORT, each followed by a comma, with a leading comma on the whole text.
    ''' Searching for ,WORD&gt; therefore finds a long form, and &gt;WORD, finds a short form,
    ''' without matching inside a neighbouring entry.
    ''' </summary>
    Private abbr_table As String

    Private m_ful As String     ' Full street name as given including street type
    Private m_pre As String     ' Street direction prefix (like N, S, SE, NW, etc.)
    Private m_nme As String     ' Proper street name (like Elm), no street type or dir.
    ''' <summary>
    ''' abbr puts here a table word after the name that is not a direction, such as ST from STREET.
    ''' </summary>
    Private m_sfx As String     ' Street dir suffix (rare, but N St. vs St. N)
    ''' <summary>
    ''' abbr puts here only a direction code taken from the last word.
    ''' </summary>
    Private m_pst As String     ' Street Type (like Ave, or Street, etc.no street name)

    ReadOnly Property ful() As String
        Get
            Return m_ful
        End Get
    End Property

    ReadOnly Property pre() As String
        Get
            Return m_pre
        End Get
    End Property

    ReadOnly Property nme() As String
        Get
            Return m_nme
        End Get
    End Property

    ReadOnly Property sfx() As String
        Get
            Return m_sfx
        End Get
    End Property

    ReadOnly Property pst() As String
        Get
            Return m_pst
        End Get
    End Property

    ''' <summary>
    ''' Returns full~pre~nme~sfx~pst and stores the same parts in the fields; N. Elm Street gives N
    ''' Elm St~N~Elm~St~. Input that is empty after cleaning returns ~~~~. Because ~ is a dropped
    ''' character, the delimiter never appears inside a part.
    ''' </summary>
    public Function abbr(ByVal p_street As String) As String
        Dim s As String
        Dim tmp_pre As String
        Dim tmp_nme As String
        Dim tmp_sfx As String
        Dim tmp_pst As String
        Dim tmp_str As String
        Dim z As Integer
        Dim y As Integer
        Dim x As Integer
        Dim zz(8) As String
        Dim tmp(8) As String
        Dim m(8) As String
        Dim tst(8) As String
        Dim nm(8) As Integer
        Dim prefix As String
        Dim w As Integer
        Dim invalid_chars As String
        Dim u As Integer
        Dim v As Integer

        ' Characters in this list are removed wherever they occur; all others, spaces included,
        ' are kept.
        invalid_chars = "~`!@#$%^*()_=+\|[]{};:,<.>?" & """"
        tmp_pre = ""
        tmp_nme = ""
        tmp_sfx = ""
        tmp_pst = ""
        tmp_str = ""
        v = 0
        ' v becomes -1 once a space is copied, and later spaces are skipped until a kept non-space
        ' resets it. Runs of spaces therefore collapse even across removed characters: N .  Elm
        ' becomes N Elm.
        For u = 1 To Len(p_street)
            If InStr(invalid_chars, Mid(p_street, u, 1)) = 0 Then
                If v = -1 Then
                    If Mid(p_street, u, 1) <> " " Then
                        tmp_str = tmp_str & Mid(p_street, u, 1)
                        v = 0
                    End If
                Else
                    tmp_str = tmp_str & Mid(p_street, u, 1)
                    If Mid(p_street, u, 1) = " " Then v = -1
                End If
            End If
        Next u
        ' Upper-casing matches the all-capital table; Trim removes a single edge space the
        ' collapse can leave.
        tmp_str = Trim(UCase(tmp_str))

        If Len(tmp_str) <> 0 Then
            x = 0
            w = 1
            y = 0
            ' w is where the current word starts and y the absolute position of the space ending
            ' it, or Len+1 for the last word. For N ELM ST, y takes the values 2, 6 and 9, giving
            ' N, ELM and ST, and y=9 ends the loop.
            Do While y < Len(tmp_str)
                y = InStr(Mid(tmp_str, w), " ")
                If y < 1 Then
                    y = Len(tmp_str) + 1
                Else
                    y = y + w - 1
                End If
                x = x + 1
                ' A ninth word ends the loop with x held at 8, so it and later words are ignored.
                If x > 8 Then
                    x = 8
                    Exit Do
                End If
                zz(x) = Mid(tmp_str, w, y - w)
                '            ABBREVIATION ROUTINE
                '            This will check for abbreviation names only

                prefix = "," & zz(x) & ">"
                z = InStr(abbr_table, prefix)
                If z > 0 Then
                    tmp(x) = zz(x)
                    ' The character at z+Len(word) is the word's last letter, followed by > and
                    ' the short form, so v becomes the short form's length. For AVENUE>AVE the
                    ' comma is 6 places on, v=3, and the three characters after > give AVE.
                    v = InStr(Mid(abbr_table, z + Len(tmp(x))), ",") - 3
                    m(x) = Mid$(abbr_table, z + Len(tmp(x)) + 2, v)
                Else
                    ' Otherwise tries the word as a short form; the first entry ending in it
                    ' supplies the long form.
                    prefix = ">" & zz(x) & ","
                    z = InStr(abbr_table, prefix)
                    If z > 0 Then
                        m(x) = zz(x)
                        ' For ALY, the first >ALY, is at z=7 after ALLEE, and the comma before it
                        ' is at 1, so v=2 and five characters give ALLEE.
                        v = InStrRev(Left$(abbr_table, z), ",") + 1
                        tmp(x) = Mid$(abbr_table, v, z - v)
                    Else
                        prefix = ""
                    End If
                End If
                ' nm(x) is -1 for a table word and 0 otherwise; an unknown word is its own m(x),
                ' so the rules below can always read m.
                If prefix = vbNullString Then
                    tmp(x) = zz(x)
                    m(x) = zz(x)
                    nm(x) = 0
                Else
                    nm(x) = -1
                End If
                w = y + 1
            Loop

            'ORGANIZES THE PARTS AFTER THE ABBREVIATION ROUTINE
            'IT CHECKS TO SEE IF THEY ARE AN ALPHA CHARACTER
            'A STREET DIRECTION CHARACTER: N, S, E, W, NW, NE, SW, SE
            'A NAME, ETC.

            If x = 1 Then
                ' A single word is kept whole without substitution, so STREET stays Street.
                tmp_nme = tmp_str
                s = tmp_str
            ElseIf x = 2 Then
                ' With | stripped from the input, this substring test is true only for the eight
                ' direction codes. Two directions stay together as the name: NORTH WEST gives
                ' North West.
                If InStr("E|W|N|S|NE|NW|SE|SW", m(1)) > 0 And InStr("E|W|N|S|NE|NW|SE|SW", m(2)) > 0 Then
                    tmp_nme = zz(1) & " " & zz(2)
                Else
                    ' ELM NORTH gives name Elm with N in m_pst.
                    If InStr("E|W|N|S|NE|NW|SE|SW", m(1)) = 0 And InStr("E|W|N|S|NE|NW|SE|SW", m(2)) > 0 Then
                        tmp_nme = zz(1)
                        tmp_pst = m(2)
                    End If

                    If InStr("E|W|N|S|NE|NW|SE|SW", m(1)) > 0 And InStr("E|W|N|S|NE|NW|SE|SW", m(2)) = 0 Then
                        ' NORTH STREET gives name North with suffix St, while N ELM gives prefix N
                        ' and name Elm.
                        If nm(2) = -1 Then
                            tmp_nme = zz(1)
                            tmp_sfx = m(2)
                        Else
                            tmp_pre = m(1)
                            tmp_nme = zz(2)
                        End If
                    ElseIf InStr("E|W|N|S|NE|NW|SE|SW", m(1)) = 0 And InStr("E|W|N|S|NE|NW|SE|SW", m(2)) = 0 And Asc(m(1)) >= 65 Then
                        If nm(2) = -1 Then
                            tmp_nme = zz(1)
                            tmp_sfx = m(2)
                        Else
                            tmp_nme = zz(1) & " " & m(2)
                        End If
                    ElseIf InStr("E|W|N|S|NE|NW|SE|SW", m(1)) = 0 And InStr("E|W|N|S|NE|NW|SE|SW", m(2)) = 0 And Asc(m(1)) < 65 Then
                        If nm(2) = -1 Then
                            tmp_nme = m(1)
                            tmp_sfx = m(2)
                        Else
                            tmp_nme = m(1) & " " & m(2)
                        End If
                    End If
                End If

            Else
                'GT 2 COMPONENTS PRESENT; START WITH LAST
                z = x
                ' Parts are peeled from the end. A final direction goes to m_pst, then a preceding
                ' non-direction table word goes to m_sfx, and z ends on the last name word.
                If InStr("E|W|N|S|NE|NW|SE|SW", m(z)) > 0 Then
                    tmp_pst = m(z)
                    z = z - 1
                End If

                If nm(z) = -1 And InStr("E|W|N|S|NE|NW|SE|SW", m(z)) = 0 Then
                    tmp_sfx = m(z)
                    z = z - 1
                End If

                If z = 1 Then
                    tmp_nme = zz(z)
                ElseIf InStr("E|W|N|S|NE|NW|SE|SW", m(1)) > 0 And InStr("E|W|N|S|NE|NW|SE|SW", m(2)) = 0 And (nm(2) = 0 Or tmp_sfx <> "" Or Asc(m(2)) < 65) Then
                    tmp_pre = m(1)
                    tmp_str = ""
                    For u = 2 To z
                        ' Digit-led short forms such as 3RD from THIRD replace their words; other
                        ' words stay as typed.
                        If Asc(m(u)) < 65 Then
                            tmp_str = tmp_str & m(u) & " "
                        Else
                            tmp_str = tmp_str & zz(u) & " "
                        End If
                    Next u
                    tmp_nme = tmp_str
                Else
                    ' Otherwise every remaining word, including a leading direction, joins the
                    ' name. SPRING VALLEY RD gives Spring Valley with suffix Rd, and N LAKE ELM
                    ' gives N Lake Elm.
                    tmp_str = ""
                    For u = 1 To z
                        If Asc(m(u)) < 65 Then
                            tmp_str = tmp_str & m(u) & " "
                        Else
                            tmp_str = tmp_str & zz(u) & " "
                        End If
                    Next u
                    tmp_nme = tmp_str
                End If
            End If

        End If

        m_pre = Trim$(tmp_pre)
        ' Only the name and suffix are title-cased; prefix and m_pst stay upper-case codes.
        m_nme = Proper(Trim$(tmp_nme))
        m_sfx = Proper(Trim$(tmp_sfx))
        m_pst = Trim$(tmp_pst)
        ' The Trims drop edge spaces left by empty parts, so ELM STREET NORTH gives Elm St N.
        m_ful = Trim$(Trim$(m_pre & " " & Trim$(m_nme & " " & m_sfx) & " " & m_pst))
        abbr = m_ful & "~" & m_pre & "~" & m_nme & "~" & m_sfx & "~" & m_pst
    End Function

    ''' <summary>
    ''' Splits on single spaces, upper-cases each word's first letter, lower-cases the rest and
    ''' rejoins with spaces; 1ST becomes 1st.
    ''' </summary>
    Function Proper(ByVal s As String)
        Dim words() As String
        Dim Index As Integer
        words = Split(s, " ")
        For Index = 0 To UBound(words)
            words(Index) = UCase(Left$(words(Index), 1)) & _
            LCase(Mid$(words(Index), 2))
        Next Index
        Proper = Join(words)
    End Function



    Private Sub InitAbbrTable()
        Dim builder As New System.Text.StringBuilder

        ' The leading comma lets the first entry match the same ,WORD> search as the rest.
        builder.Append(",")

        ' Every entry must end in a comma. When a word appears more than once, both lookups use
        ' its first occurrence. Self-mapping entries such as MALL>MALL mark that word as a table
        ' word.
        builder.Append("ALLEE>ALY,ALLEY>ALY,ALLY>ALY,ANEX>ANX,")
        builder.Append("ANNEX>ANX,ANNX>ANX,ARCADE>ARC,AV>AVE,")
        builder.Append("AVEN>AVE,AVENU>AVE,AVENUE>AVE,AVN>AVE,")
        builder.Append("AVNUE>AVE,BAYOO>BYU,BEACH>BCH,BEND>BND,")
        builder.Append("BLUF>BLF,BLUFF>BLF,BLUFFS>BLF,BLV>BLVD,")
        builder.Append("BOT>BTM,BOTTOM>BTM,BOUL>BLVD,BOULEVARD>BLVD,")
        builder.Append("BOULV>BLVD,BRANCH>BR,BRDG>BRG,BRDGE>BRG,")
        builder.Append("BRIDGE>BRG,BRNCH>BR,BROOK>BRK,BROOKS>BRK,")
        builder.Append("BURG>BG,BURGS>BG,BYPA>BYP,BYPAS>BYP,")
        builder.Append("BYPASS>BYP,BYPS>BYP,CAMP>CP,CANYN>CYN,")
        builder.Append("CANYON>CYN,CAPE>CPE,CAUSEWAY>CSWY,CAUSWAY>CSWY,")
        builder.Append("CEN>CTR,CENT>CTR,CENTER>CTR,CENTERS>CTR,")
        builder.Append("CENTR>CTR,CIRC>CIR,CIRCL>CIR,CIRCLE>CIR,")
        builder.Append("CIRCLES>CIR,CLF>CLFS,CLF>CLFS,CLIFF>CLFS,")
        builder.Append("CLIFFS>CLFS,CLUB>CLB,CMP>CP,CNTER>CTR,")
        builder.Append("CNTR>CTR,CNYN>CYN,CORNER>COR,CORNERS>CORS,")
        builder.Append("COURSE>CRSE,COURT>CT,COURTS>CTS,COVE>CV,")
        builder.Append("COVES>CV,CPE>CPE,CRCL>CIR,CRCLE>CIR,")
        builder.Append("CRECENT>CRES,CREEK>CRK,CRESCENT>CRES,CRESENT>CRES,")
        builder.Append("CROSSING>XING,CRSCNT>CRES,CRSENT>CRES,CRSNT>CRES,")
        builder.Append("CRSSNG>XING,DALE>DL,DAM>DM,DIV>DV,")
        builder.Append("DIVIDE>DV,DRIV>DR,DRIVE>DR,DRIVES>DR,")
        builder.Append("DRV>DR,DVD>DV,EAST>E,EIGHTH>8TH,")
        builder.Append("ESTATE>EST,ESTATES>EST,ESTS>EST,EXP>EXPY,")
        builder.Append("EXPR>EXPY,EXPRESS>EXPY,EXPRESSWAY>EXPY,FALL>FL,")
        builder.Append("FALLS>FLS,FERRY>FRY,FIELD>FLD,FIELDS>FLDS,")
        builder.Append("FIFTH>5TH,FIRST>1ST,FLAT>FLT,FLATS>FLT,")
        builder.Append("FLTS>FLT,FORD>FRD,FORDS>FRD,FOREST>FRST,")
        builder.Append("FORESTS>FRST,FORG>FRG,FORGE>FRG,FORGES>FRG,")
        builder.Append("FORK>FRK,FORKS>FRKS,FORT>FT,FOURTH>4TH,")
        builder.Append("FREEWAY>FWY,FREEWY>FWY,FRRY>FRY,FRT>FT,")
        builder.Append("FRWAY>FWY,GARDEN>GDNS,GARDENS>GDNS,GARDN>GDNS,")
        builder.Append("GATEWAY>GTWY,GATEWAY>GTWY,GATWAY>GTWY,GDN>GDNS,")
        builder.Append("GLEN>GLN,GLENS>GLN,GRDEN>GDNS,GRDN>GDNS,")
        builder.Append("GRDNS>GDNS,GRDNS>GDNS,GREEN>GRN,GREENS>GRN,")
        builder.Append("GROV>GRV,GROVE>GRV,GROVES>GRV,GTWAY>GTWY,")
        builder.Append("HARB>HBR,HARBOR>HBR,HARBORS>HBR,HARBR>HBR,")
        builder.Append("HAVEN>HVN,HAVN>HVN,HEIGHT>HTS,HEIGHTS>HTS,")
        builder.Append("HIGHWAY>HWY,HIGHWY>HWY,HILL>HL,HILLS>HLS,")
        builder.Append("HIWAY>HWY,HIWY>HWY,HLLW>HOLW,HOLLOW>HOLW,")
        builder.Append("HOLWS>HOLW,HRBOR>HBR,HT>HTS,HWAY>HWY,")
        builder.Append("INLET>INLT,ISLAND>IS,ISLANDS>ISS,ISLES>ISLE,")
        builder.Append("ISLND>IS,ISLNDS>ISS,JCTION>JCT,JCTN>JCT,")
        builder.Append("JCTN>JCT,JCTNS>JCT,JCTNS>JCT,JCTS>JCT,")
        builder.Append("JCTS>JCT,JUNCTION>JCT,JUNCTION>JCT,JUNCTN>JCT,")
        builder.Append("JUNCTN>JCT,JUNCTON>JCT,KEY>KY,KEYS>KY,")
        builder.Append("KNL>KNLS,KNOL>KNLS,KNOLL>KNLS,KNOLLS>KNLS,")
        builder.Append("KNOPL>KNLS,KYS>KY,LA>LN,LAKE>LK,")
        builder.Append("LAKES>LKS,LANDING>LNDG,LANE>LN,LANES>LN,")
        builder.Append("LCK>LCKS,LDGE>LDG,LIGHT>LGT,LIGHTS>LGT,")
        builder.Append("LNDNG>LNDG,LOAF>LF,LOCK>LCKS,LOCKS>LCKS,")
        builder.Append("LODG>LDG,LODGE>LDG,LOOPS>LOOP,MALL>MALL,")
        builder.Append("MANOR>MNR,MANORS>MNR,MDW>MDWS,MEADOW>MDWS,")
        builder.Append("MEADOWS>MDWS,MEDOWS>MDWS,MILL>ML,MILLS>MLS,")
        builder.Append("MISSION>MSN,MISSN>MSN,MNRS>MNR,MNT>MT,")
        builder.Append("MNTAIN>MTN,MNTN>MTN,MNTNS>MTN,MOUNT>MT,")
        builder.Append("MOUNTAIN>MTN,MOUNTIN>MTN,MSSN>MSN,MTIN>MTN,")
        builder.Append("NECK>NCK,NINETH>9TH,NORTH>N,NORTHEAST>NE,")
        builder.Append("NORTHWEST>NW,ORCHARD>ORCH,ORCHRD>ORCH,OVL>OVAL,")
        builder.Append("PARKS>PARK,PARKWAY>PKY,PASS>PASS,PATHS>PATH,")
        builder.Append("PIKES>PIKE,PINE>PNES,PINES>PNES,PKWAY>PKY,")
        builder.Append("PKWY>PKY,PKWYS>PKY,PLACE>PL,PLAIN>PLN,")
        builder.Append("PLAINES>PLNS,PLAZA>PLZ,PLZA>PLZ,POINT>PT,")
        builder.Append("POINTS>PT,PORT>PRT,PORTS>PORT,PRARIE>PR,")
        builder.Append("PRK>PARK,PRR>PR,PRTS>PRT,PTS>PT,")
        builder.Append("RAD>RADL,RADIAL>RADL,RADIEL>RADL,RANCH>RNCH,")
        builder.Append("RANCHES>RNCH,RAPID>RPDS,RAPIDS>RPDS,RDGE>RDG,")
        builder.Append("RDGS>RDG,RDS>RD,REST>RST,RIDGE>RDG,")
        builder.Append("RIDGES>RDG,RIVER>RIV,RIVR>RIV,RNCHS>RNCH,")
        builder.Append("ROAD>RD,ROADS>RD,ROW>ROW,RPD>RPDS,")
        builder.Append("RUN>RUN,RVR>RIV,SECOND>2ND,SEVENTH>7TH,")
        builder.Append("SHLS>SHL,SHOAL>SHL,SHOALS>SHLS,SHOAR>SHR,")
        builder.Append("SHOARS>SHRS,SHORE>SHR,SHORES>SHRS,SIXTH>6TH,")
        builder.Append("SOUTH>S,SOUTHEAST>SE,SOUTHWEST>SW,SPNG>SPG,")
        builder.Append("SPNGS>SPGS,SPRING>SPG,SPRINGS>SPGS,SPRNG>SPG,")
        builder.Append("SPRNGS>SPGS,SPURS>SPUR,SQR>SQ,SQRE>SQ,")
        builder.Append("SQU>SQ,SQUARE>SQ,SQUARES>SQ,STATION>STA,")
        builder.Append("STATN>STA,STN>STA,STR>ST,STRAV>STRA,")
        builder.Append("STRAVE>STRA,STRAVEN>STRA,STRAVENUE>STRA,STRAVN>STRA,")
        builder.Append("STREAM>STRM,STREET>ST,STREETS>ST,STREME>STRM,")
        builder.Append("STRT>ST,STRVN>STRA,STRVNUE>STRA,SUMIT>SMT,")
        builder.Append("SUMITT>SMT,SUMMIT>SMT,TENTH>10TH,TERR>TER,")
        builder.Append("TERRACE>TER,THIRD>3RD,TPK>TPKE,TRACE>TRCE,")
        builder.Append("TRACES>TRCE,TRACK>TRAK,TRACKS>TRAK,TRAIL>TRL,")
        builder.Append("TRAILER>TRLR,TRAILS>TRL,TRK>TRAK,TRKS>TRAK,")
        builder.Append("TRLRS>TRLR,TRLS>TRL,TRNPK>TPKE,TUN>TUNL,")
        builder.Append("TUNEL>TUNL,TUNLS>TUNL,TUNNEL>TUNL,TUNNELS>TUNL,")
        builder.Append("TUNNL>TUNL,TURNPIKE>TPKE,TURNPK>TPKE,TURNPKE>TPKE,")
        builder.Append("UNION>UN,UNIONS>UN,VALLEY>VLY,VALLEYS>VLY,")
        builder.Append("VALLY>VLY,VDCT>VIA,VIADCT>VIA,VIADUCT>VIA,")
        builder.Append("VIEW>VW,VIEWS>VW,VILL>VLG,VILLAG>VLG,")
        builder.Append("VILLAGE>VLG,VILLE>VL,VILLG>VLG,VILLIAGE>VLG,")
        builder.Append("VIST>VIS,VISTA>VIS,VLGS>VLG,VLLY>VLY,")
        builder.Append("VLYS>VLY,VST>VIS,VSTA>VIS,VWS>VW,")
        builder.Append("WALKS>WALK,WAYS>WAY,WELL>WLS,WELLS>WLS,")
        builder.Append("WEST>W,WY>WAY,")

        abbr_table = builder.ToString()

    End Sub

    ''' <summary>
    ''' Both constructors build the table before abbr can run.
    ''' </summary>
    Sub New()
        InitAbbrTable()
    End Sub

    Sub New(ByVal Street As String)
        InitAbbrTable()
        ' The returned string is discarded; parts are read through the properties.
        abbr(Street)
    End Sub

End Class
