' Brings an Oracle NAZIONI country table in line with a country list built into the code.
' CheckUpdateTabellaNazioni first adds the ISO_ALPHA3 and ISO_3166 columns when the data
' dictionary shows they are missing. It then fills or corrects those two columns on existing rows
' whose IDNAZ matches a list code, and finally inserts any list country that has no row yet.
' GetListaNazioni supplies the list as '#'-separated lines, and every pass splits them the same
' way. All database work goes through the IConnection passed in, and any exception ends the
' procedure without reaching the caller.
Imports Priradex.Data
Imports System.Text


Partial Public Module mdlBaseClasses

  ''' <summary>
  ''' Runs three steps in a fixed order: schema check, update of existing rows, insert of missing
  ''' rows. The order matters because the update pass reads the ISO_ALPHA3 and ISO_3166 fields,
  ''' which exist only after the ALTER statements have run. Rows inserted in the last step already
  ''' carry all four list values, so the update pass needs to look only at rows that were present
  ''' beforehand.
  ''' </summary>
  Private Sub CheckUpdateTabellaNazioni(ByVal oConnection As Priradex.Data.IConnection)
    ' Any exception jumps to the empty Catch, such as a failing ALTER, a missing field, or a list
    ' line with fewer than four '#' fields. Nothing after the failing step then runs, and the
    ' caller receives no error.
    Try


      Dim sSQL As String = ""
      ' One recordset variable is reused for every query, so each result is closed before oRs is
      ' assigned again.
      Dim oRs As Priradex.Data.IRecordSet = Nothing

      'nazioni
      sSQL = "select "
      ' user_tab_columns lists only the columns of tables owned by the connected schema. Table and
      ' column names are matched in upper case, the form in which Oracle stores unquoted
      ' identifiers.
      sSQL += " column_name "
      sSQL += " from "
      sSQL += " user_tab_columns "
      sSQL += " where "
      sSQL += " table_name = 'NAZIONI'"
      sSQL += " and"
      sSQL += " column_name = 'ISO_ALPHA3'"
      oRs = oConnection.ExecuteQuery(sSQL)
      ' EOF straight after the query means no column row matched, so the column is added. When it
      ' already exists the ALTER is skipped, so calling the procedure again adds nothing.
      If oRs.EOF = True Then
        sSQL = "alter table NAZIONI add(ISO_ALPHA3 VARCHAR2(3))"
        oConnection.ExecuteNonQuery(sSQL, False)
      End If
      ' The dictionary recordset is closed before oRs is pointed at the next query.
      oRs.Close()

      'nazioni
      sSQL = "select "
      sSQL += " column_name "
      sSQL += " from "
      sSQL += " user_tab_columns "
      sSQL += " where "
      sSQL += " table_name = 'NAZIONI'"
      sSQL += " and"
      sSQL += " column_name = 'ISO_3166'"
      ' Same existence check for ISO_3166. Both columns must be present before the SELECT * below,
      ' because that loop reads them by name through Fields.
      oRs = oConnection.ExecuteQuery(sSQL)
      If oRs.EOF = True Then
        sSQL = "alter table NAZIONI add(ISO_3166 VARCHAR2(3))"
        oConnection.ExecuteNonQuery(sSQL, False)
      End If
      oRs.Close()

      'Creo una sola volta il sorted list delle nazioni
      Dim tb As New SortedList

      ' The list is parsed once into tb, keyed by the second field, so each table row can be
      ' matched by a single lookup instead of a scan of the whole list.
      Dim sLista() As String = GetListaNazioni()

      Dim sValue As String

      For Each sValue In sLista
        ' Each line holds four '#'-separated fields, and Trim removes the padding around them. For
        ' example, "ITALY ...#IT#ITA#380" gives description "ITALY", code "IT", sISO_Alpha3 "ITA"
        ' and sISO_3166 "380". Trim also strips any line-break character left at the start of a
        ' line by the split in GetListaNazioni.
        Dim sDescrizione As String = sValue.Split("#")(0).Trim
        Dim sCodice As String = sValue.Split("#")(1).Trim
        Dim sISO_Alpha3 As String = sValue.Split("#")(2).Trim
        Dim sISO_3166 As String = sValue.Split("#")(3).Trim

        ' Entries with an empty code are skipped. For a repeated code only the first entry is
        ' kept, so Add is never called twice with the same key and cannot throw.
        If sCodice.Trim <> "" AndAlso tb.ContainsKey(sCodice) = False Then
          tb.Add(sCodice, sValue)
        End If

      Next

      ' Every row of NAZIONI is read, but only the two ISO columns may change here. IDNAZ and
      ' DESCR are never rewritten.
      sSQL = "SELECT * FROM NAZIONI"
      oRs = oConnection.ExecuteQuery(sSQL)


      ' Walks the rows forward with MoveNext until EOF. Each row costs at most two UPDATE
      ' statements.
      While Not oRs.EOF
        Dim strElemento As String = ""

        ' Rows with a null idnaz, or whose code is not in the list, are left untouched. The lookup
        ' compares the field's text with the list code exactly as it stands: no trimming, and
        ' upper and lower case count as different.
        If oRs.Fields("idnaz").IsNull = False AndAlso tb.ContainsKey(oRs.Fields("idnaz").Value.ToString()) = True Then
          ' The stored line is parsed again with the same four-field layout used when tb was
          ' built.
          strElemento = CStr(tb(oRs.Fields("idnaz").Value.ToString()))

          Dim sDescrizione As String = strElemento.Split("#")(0).Trim
          Dim sCodice As String = strElemento.Split("#")(1).Trim
          Dim sISO_Alpha3 As String = strElemento.Split("#")(2).Trim
          Dim sISO_3166 As String = strElemento.Split("#")(3).Trim

          ' :pIDNAZ is bound to the list code, which equals the row's idnaz text because the
          ' lookup matched on it. Each UPDATE therefore targets the row currently being read.
          Dim oPar As New clsParameters
          oPar.Add(":pIDNAZ", sCodice)
          ' Cases: stored value null and list value non-empty, so the list value is written.
          ' Stored value present but different, so it is overwritten. Equal, or the list value
          ' empty, so no statement runs. Example: for the IT row, a null ISO_ALPHA3 becomes "ITA",
          ' while a stored "ITA" causes no update.
          If oRs.Fields("ISO_ALPHA3").IsNull = True AndAlso sISO_Alpha3.Trim <> "" Then
            sSQL = "UPDATE NAZIONI SET ISO_ALPHA3 = :pCODICE WHERE IDNAZ = :pIDNAZ"
            oPar.Add(":pCODICE", sISO_Alpha3)
            oConnection.ExecuteNonQuery(sSQL, oPar, True)
          ElseIf oRs.Fields("ISO_ALPHA3").IsNull = False AndAlso sISO_Alpha3.Trim <> "" AndAlso oRs.Fields("ISO_ALPHA3").Value.ToString <> sISO_Alpha3 Then
            sSQL = "UPDATE NAZIONI SET ISO_ALPHA3 = :pCODICE WHERE IDNAZ = :pIDNAZ"
            oPar.Add(":pCODICE", sISO_Alpha3)
            oConnection.ExecuteNonQuery(sSQL, oPar, True)
          End If

          ' A new parameter set is created for the second column. The previous set may already
          ' hold :pCODICE, and adding that name again to the same set would bind it twice.
          oPar = New clsParameters
          oPar.Add(":pIDNAZ", sCodice)
          ' Same null, differs and equal rules applied to ISO_3166. For example, a row IT holding
          ' "380" is left alone, while a null value there is set to "380".
          If oRs.Fields("ISO_3166").IsNull = True AndAlso sISO_3166.Trim <> "" Then
            sSQL = "UPDATE NAZIONI SET ISO_3166 = :pCODICE WHERE IDNAZ = :pIDNAZ"
            oPar.Add(":pCODICE", sISO_3166)
            oConnection.ExecuteNonQuery(sSQL, oPar, True)
          ElseIf oRs.Fields("ISO_3166").IsNull = False AndAlso sISO_3166.Trim <> "" AndAlso oRs.Fields("ISO_3166").Value.ToString <> sISO_3166 Then
            sSQL = "UPDATE NAZIONI SET ISO_3166 = :pCODICE WHERE IDNAZ = :pIDNAZ"
            oPar.Add(":pCODICE", sISO_3166)
            oConnection.ExecuteNonQuery(sSQL, oPar, True)
          End If

        End If

        ' Moves to the next row after both columns have been handled. Rows that failed the lookup
        ' reach here directly.
        oRs.MoveNext()
      End While

      ' The full-table recordset is closed before the insert pass reuses oRs for per-country
      ' queries.
      oRs.Close()

      ' Second pass over a freshly built list. Duplicates are not filtered here, but a second
      ' entry with the same code would find the row inserted by the first and skip it.
      For Each sNazione As String In GetListaNazioni()
        Dim sDescrizione As String = sNazione.Split("#")(0).Trim
        Dim sCodice As String = sNazione.Split("#")(1).Trim
        Dim sISO_Alpha3 As String = sNazione.Split("#")(2).Trim
        Dim sISO_3166 As String = sNazione.Split("#")(3).Trim

        ' Descriptions are cut to at most 30 characters before insertion. For example, "SOUTH
        ' GEORGIA AND THE SOUTH SANDWICH ISLANDS" (44 characters) is stored as "SOUTH GEORGIA AND
        ' THE SOUTH SA".
        If sDescrizione.Length > 30 Then
          sDescrizione = sDescrizione.Substring(0, 30)
        End If

        ' One parameterised lookup runs per list entry to see whether a row with that IDNAZ
        ' already exists. The match is exact on the trimmed list code.
        oRs = oConnection.ExecuteQuery("SELECT * FROM NAZIONI WHERE IDNAZ = :pIDNAZ", New clsParameters(":pIDNAZ", sCodice))
        ' A row is inserted only when the code is absent. Existing rows keep their own DESCR, and
        ' their ISO columns were already settled by the previous loop.
        If oRs.EOF = True Then
          Dim oPar As New clsParameters
          oPar.Add(":pIDNAZ", sCodice)
          oPar.Add(":pDESCR", sDescrizione)
          oPar.Add(":pISO_ALPHA3", sISO_Alpha3)
          oPar.Add(":pISO_3166", sISO_3166)
          ' New rows receive all four list values at once: code, truncated description,
          ' sISO_Alpha3 and sISO_3166.
          sSQL = "insert into NAZIONI (IDNAZ, DESCR, ISO_ALPHA3, ISO_3166) VALUES (:pIDNAZ, :pDESCR, :pISO_ALPHA3, :pISO_3166)"
          oConnection.ExecuteNonQuery(sSQL, oPar, True)
        End If
        ' Closed on every iteration, including when no row is inserted, so no recordset stays open
        ' across list entries.
        oRs.Close()
      Next

    Catch ex As Exception

    End Try
  End Sub


  ''' <summary>
  ''' Returns one string per country in the form "description#code#three-letter code#three-digit
  ''' code". CheckUpdateTabellaNazioni splits each string by '#' and trims the pieces, so it depends
  ''' on every line having at least four fields.
  ''' </summary>
  Private Function GetListaNazioni() As String()
    ' A StringBuilder collects the lines so that one Split at the end can turn them into the
    ' returned array.
    Dim sb As StringBuilder = New StringBuilder

    ' Descriptions are padded to a fixed width only for readability in the source. The caller
    ' trims every field, so the padding never reaches the database.
    sb.Append("AALAND ISLANDS                                  #AX#ALA#248" & vbCrLf)
    sb.Append("AFGHANISTAN                                     #AF#AFG#004" & vbCrLf)
    sb.Append("ALBANIA                                         #AL#ALB#008" & vbCrLf)
    sb.Append("ALGERIA                                         #DZ#DZA#012" & vbCrLf)
    sb.Append("AMERICAN SAMOA                                  #AS#ASM#016" & vbCrLf)
    sb.Append("ANDORRA                                         #AD#AND#020" & vbCrLf)
    sb.Append("ANGOLA                                          #AO#AGO#024" & vbCrLf)
    sb.Append("ANGUILLA                                        #AI#AIA#660" & vbCrLf)
    sb.Append("ANTARCTICA                                      #AQ#ATA#010" & vbCrLf)
    sb.Append("ANTIGUA AND BARBUDA                             #AG#ATG#028" & vbCrLf)
    sb.Append("ARGENTINA                                       #AR#ARG#032" & vbCrLf)
    sb.Append("ARMENIA                                         #AM#ARM#051" & vbCrLf)
    sb.Append("ARUBA                                           #AW#ABW#533" & vbCrLf)
    sb.Append("AUSTRALIA                                       #AU#AUS#036" & vbCrLf)
    sb.Append("AUSTRIA                                         #AT#AUT#040" & vbCrLf)
    sb.Append("AZERBAIJAN                                      #AZ#AZE#031" & vbCrLf)
    sb.Append("BAHAMAS                                         #BS#BHS#044" & vbCrLf)
    sb.Append("BAHRAIN                                         #BH#BHR#048" & vbCrLf)
    sb.Append("BANGLADESH                                      #BD#BGD#050" & vbCrLf)
    sb.Append("BARBADOS                                        #BB#BRB#052" & vbCrLf)
    sb.Append("BELARUS                                         #BY#BLR#112" & vbCrLf)
    sb.Append("BELGIUM                                         #BE#BEL#056" & vbCrLf)
    sb.Append("BELIZE                                          #BZ#BLZ#084" & vbCrLf)
    sb.Append("BENIN                                           #BJ#BEN#204" & vbCrLf)
    sb.Append("BERMUDA                                         #BM#BMU#060" & vbCrLf)
    sb.Append("BHUTAN                                          #BT#BTN#064" & vbCrLf)
    sb.Append("BOLIVIA                                         #BO#BOL#068" & vbCrLf)
    sb.Append("BOSNIA AND HERZEGOWINA                          #BA#BIH#070" & vbCrLf)
    sb.Append("BOTSWANA                                        #BW#BWA#072" & vbCrLf)
    sb.Append("BOUVET ISLAND                                   #BV#BVT#074" & vbCrLf)
    sb.Append("BRAZIL                                          #BR#BRA#076" & vbCrLf)
    sb.Append("BRITISH INDIAN OCEAN TERRITORY                  #IO#IOT#086" & vbCrLf)
    sb.Append("BRUNEI DARUSSALAM                               #BN#BRN#096" & vbCrLf)
    sb.Append("BULGARIA                                        #BG#BGR#100" & vbCrLf)
    sb.Append("BURKINA FASO                                    #BF#BFA#854" & vbCrLf)
    sb.Append("BURUNDI                                         #BI#BDI#108" & vbCrLf)
    sb.Append("CAMBODIA                                        #KH#KHM#116" & vbCrLf)
    sb.Append("CAMEROON                                        #CM#CMR#120" & vbCrLf)
    sb.Append("CANADA                                          #CA#CAN#124" & vbCrLf)
    sb.Append("CAPE VERDE                                      #CV#CPV#132" & vbCrLf)
    sb.Append("CAYMAN ISLANDS                                  #KY#CYM#136" & vbCrLf)
    sb.Append("CENTRAL AFRICAN REPUBLIC                        #CF#CAF#140" & vbCrLf)
    sb.Append("CHAD                                            #TD#TCD#148" & vbCrLf)
    sb.Append("CHILE                                           #CL#CHL#152" & vbCrLf)
    sb.Append("CHINA                                           #CN#CHN#156" & vbCrLf)
    sb.Append("CHRISTMAS ISLAND                                #CX#CXR#162" & vbCrLf)
    sb.Append("COCOS (KEELING) ISLANDS                         #CC#CCK#166" & vbCrLf)
    sb.Append("COLOMBIA                                        #CO#COL#170" & vbCrLf)
    sb.Append("COMOROS                                         #KM#COM#174" & vbCrLf)
    ' A description may itself contain commas, parentheses or mixed case. Only '#' separates
    ' fields, so such text is kept whole apart from the 30-character cut at insert time.
    sb.Append("CONGO, Democratic Republic of (was Zaire)       #CD#COD#180" & vbCrLf)
    sb.Append("CONGO, Republic of                              #CG#COG#178" & vbCrLf)
    sb.Append("COOK ISLANDS                                    #CK#COK#184" & vbCrLf)
    sb.Append("COSTA RICA                                      #CR#CRI#188" & vbCrLf)
    sb.Append("COTE D'IVOIRE                                   #CI#CIV#384" & vbCrLf)
    sb.Append("CROATIA (local name: Hrvatska)                  #HR#HRV#191" & vbCrLf)
    sb.Append("CUBA                                            #CU#CUB#192" & vbCrLf)
    sb.Append("CYPRUS                                          #CY#CYP#196" & vbCrLf)
    sb.Append("CZECH REPUBLIC                                  #CZ#CZE#203" & vbCrLf)
    sb.Append("DENMARK                                         #DK#DNK#208" & vbCrLf)
    sb.Append("DJIBOUTI                                        #DJ#DJI#262" & vbCrLf)
    sb.Append("DOMINICA                                        #DM#DMA#212" & vbCrLf)
    sb.Append("DOMINICAN REPUBLIC                              #DO#DOM#214" & vbCrLf)
    sb.Append("ECUADOR                                         #EC#ECU#218" & vbCrLf)
    sb.Append("EGYPT                                           #EG#EGY#818" & vbCrLf)
    sb.Append("EL SALVADOR                                     #SV#SLV#222" & vbCrLf)
    sb.Append("EQUATORIAL GUINEA                               #GQ#GNQ#226" & vbCrLf)
    sb.Append("ERITREA                                         #ER#ERI#232" & vbCrLf)
    sb.Append("ESTONIA                                         #EE#EST#233" & vbCrLf)
    sb.Append("ETHIOPIA                                        #ET#ETH#231" & vbCrLf)
    sb.Append("FALKLAND ISLANDS (MALVINAS)                     #FK#FLK#238" & vbCrLf)
    sb.Append("FAROE ISLANDS                                   #FO#FRO#234" & vbCrLf)
    sb.Append("FIJI                                            #FJ#FJI#242" & vbCrLf)
    sb.Append("FINLAND                                         #FI#FIN#246" & vbCrLf)
    sb.Append("FRANCE                                          #FR#FRA#250" & vbCrLf)
    sb.Append("FRENCH GUIANA                                   #GF#GUF#254" & vbCrLf)
    sb.Append("FRENCH POLYNESIA                                #PF#PYF#258" & vbCrLf)
    sb.Append("FRENCH SOUTHERN TERRITORIES                     #TF#ATF#260" & vbCrLf)
    sb.Append("GABON                                           #GA#GAB#266" & vbCrLf)
    sb.Append("GAMBIA                                          #GM#GMB#270" & vbCrLf)
    sb.Append("GEORGIA                                         #GE#GEO#268" & vbCrLf)
    sb.Append("GERMANY                                         #DE#DEU#276" & vbCrLf)
    sb.Append("GHANA                                           #GH#GHA#288" & vbCrLf)
    sb.Append("GIBRALTAR                                       #GI#GIB#292" & vbCrLf)
    sb.Append("GREECE                                          #GR#GRC#300" & vbCrLf)
    sb.Append("GREENLAND                                       #GL#GRL#304" & vbCrLf)
    sb.Append("GRENADA                                         #GD#GRD#308" & vbCrLf)
    sb.Append("GUADELOUPE                                      #GP#GLP#312" & vbCrLf)
    sb.Append("GUAM                                            #GU#GUM#316" & vbCrLf)
    sb.Append("GUATEMALA                                       #GT#GTM#320" & vbCrLf)
    sb.Append("GUINEA                                          #GN#GIN#324" & vbCrLf)
    sb.Append("GUINEA-BISSAU                                   #GW#GNB#624" & vbCrLf)
    sb.Append("GUYANA                                          #GY#GUY#328" & vbCrLf)
    sb.Append("HAITI                                           #HT#HTI#332" & vbCrLf)
    sb.Append("HEARD AND MC DONALD ISLANDS                     #HM#HMD#334" & vbCrLf)
    sb.Append("HONDURAS                                        #HN#HND#340" & vbCrLf)
    sb.Append("HONG KONG                                       #HK#HKG#344" & vbCrLf)
    sb.Append("HUNGARY                                         #HU#HUN#348" & vbCrLf)
    sb.Append("ICELAND                                         #IS#ISL#352" & vbCrLf)
    sb.Append("INDIA                                           #IN#IND#356" & vbCrLf)
    sb.Append("INDONESIA                                       #ID#IDN#360" & vbCrLf)
    sb.Append("IRAN (ISLAMIC REPUBLIC OF)                      #IR#IRN#364" & vbCrLf)
    sb.Append("IRAQ                                            #IQ#IRQ#368" & vbCrLf)
    sb.Append("IRELAND                                         #IE#IRL#372" & vbCrLf)
    sb.Append("ISRAEL                                          #IL#ISR#376" & vbCrLf)
    sb.Append("ITALY                                           #IT#ITA#380" & vbCrLf)
    sb.Append("JAMAICA                                         #JM#JAM#388" & vbCrLf)
    sb.Append("JAPAN                                           #JP#JPN#392" & vbCrLf)
    sb.Append("JORDAN                                          #JO#JOR#400" & vbCrLf)
    sb.Append("KAZAKHSTAN                                      #KZ#KAZ#398" & vbCrLf)
    sb.Append("KENYA                                           #KE#KEN#404" & vbCrLf)
    sb.Append("KIRIBATI                                        #KI#KIR#296" & vbCrLf)
    sb.Append("KOREA, DEMOCRATIC PEOPLE'S REPUBLIC OF          #KP#PRK#408" & vbCrLf)
    sb.Append("KOREA, REPUBLIC OF                              #KR#KOR#410" & vbCrLf)
    sb.Append("KUWAIT                                          #KW#KWT#414" & vbCrLf)
    sb.Append("KYRGYZSTAN                                      #KG#KGZ#417" & vbCrLf)
    sb.Append("LAO PEOPLE'S DEMOCRATIC REPUBLIC                #LA#LAO#418" & vbCrLf)
    sb.Append("LATVIA                                          #LV#LVA#428" & vbCrLf)
    sb.Append("LEBANON                                         #LB#LBN#422" & vbCrLf)
    sb.Append("LESOTHO                                         #LS#LSO#426" & vbCrLf)
    sb.Append("LIBERIA                                         #LR#LBR#430" & vbCrLf)
    sb.Append("LIBYAN ARAB JAMAHIRIYA                          #LY#LBY#434" & vbCrLf)
    sb.Append("LIECHTENSTEIN                                   #LI#LIE#438" & vbCrLf)
    sb.Append("LITHUANIA                                       #LT#LTU#440" & vbCrLf)
    sb.Append("LUXEMBOURG                                      #LU#LUX#442" & vbCrLf)
    sb.Append("MACAU                                           #MO#MAC#446" & vbCrLf)
    sb.Append("MACEDONIA, THE FORMER YUGOSLAV REPUBLIC OF      #MK#MKD#807" & vbCrLf)
    sb.Append("MADAGASCAR                                      #MG#MDG#450" & vbCrLf)
    sb.Append("MALAWI                                          #MW#MWI#454" & vbCrLf)
    sb.Append("MALAYSIA                                        #MY#MYS#458" & vbCrLf)
    sb.Append("MALDIVES                                        #MV#MDV#462" & vbCrLf)
    sb.Append("MALI                                            #ML#MLI#466" & vbCrLf)
    sb.Append("MALTA                                           #MT#MLT#470" & vbCrLf)
    sb.Append("MARSHALL ISLANDS                                #MH#MHL#584" & vbCrLf)
    sb.Append("MARTINIQUE                                      #MQ#MTQ#474" & vbCrLf)
    sb.Append("MAURITANIA                                      #MR#MRT#478" & vbCrLf)
    sb.Append("MAURITIUS                                       #MU#MUS#480" & vbCrLf)
    sb.Append("MAYOTTE                                         #YT#MYT#175" & vbCrLf)
    sb.Append("MEXICO                                          #MX#MEX#484" & vbCrLf)
    sb.Append("MICRONESIA, FEDERATED STATES OF                 #FM#FSM#583" & vbCrLf)
    sb.Append("MOLDOVA, REPUBLIC OF                            #MD#MDA#498" & vbCrLf)
    sb.Append("MONACO                                          #MC#MCO#492" & vbCrLf)
    sb.Append("MONGOLIA                                        #MN#MNG#496" & vbCrLf)
    sb.Append("MONTSERRAT                                      #MS#MSR#500" & vbCrLf)
    sb.Append("MOROCCO                                         #MA#MAR#504" & vbCrLf)
    sb.Append("MOZAMBIQUE                                      #MZ#MOZ#508" & vbCrLf)
    sb.Append("MYANMAR                                         #MM#MMR#104" & vbCrLf)
    sb.Append("NAMIBIA                                         #NA#NAM#516" & vbCrLf)
    sb.Append("NAURU                                           #NR#NRU#520" & vbCrLf)
    sb.Append("NEPAL                                           #NP#NPL#524" & vbCrLf)
    sb.Append("NETHERLANDS                                     #NL#NLD#528" & vbCrLf)
    sb.Append("NETHERLANDS ANTILLES                            #AN#ANT#530" & vbCrLf)
    sb.Append("NEW CALEDONIA                                   #NC#NCL#540" & vbCrLf)
    sb.Append("NEW ZEALAND                                     #NZ#NZL#554" & vbCrLf)
    sb.Append("NICARAGUA                                       #NI#NIC#558" & vbCrLf)
    sb.Append("NIGER                                           #NE#NER#562" & vbCrLf)
    sb.Append("NIGERIA                                         #NG#NGA#566" & vbCrLf)
    sb.Append("NIUE                                            #NU#NIU#570" & vbCrLf)
    sb.Append("NORFOLK ISLAND                                  #NF#NFK#574" & vbCrLf)
    sb.Append("NORTHERN MARIANA ISLANDS                        #MP#MNP#580" & vbCrLf)
    sb.Append("NORWAY                                          #NO#NOR#578" & vbCrLf)
    sb.Append("OMAN                                            #OM#OMN#512" & vbCrLf)
    sb.Append("PAKISTAN                                        #PK#PAK#586" & vbCrLf)
    sb.Append("PALAU                                           #PW#PLW#585" & vbCrLf)
    sb.Append("PALESTINIAN TERRITORY, Occupied                 #PS#PSE#275" & vbCrLf)
    sb.Append("PANAMA                                          #PA#PAN#591" & vbCrLf)
    sb.Append("PAPUA NEW GUINEA                                #PG#PNG#598" & vbCrLf)
    sb.Append("PARAGUAY                                        #PY#PRY#600" & vbCrLf)
    sb.Append("PERU                                            #PE#PER#604" & vbCrLf)
    sb.Append("PHILIPPINES                                     #PH#PHL#608" & vbCrLf)
    sb.Append("PITCAIRN                                        #PN#PCN#612" & vbCrLf)
    sb.Append("POLAND                                          #PL#POL#616" & vbCrLf)
    sb.Append("PORTUGAL                                        #PT#PRT#620" & vbCrLf)
    sb.Append("PUERTO RICO                                     #PR#PRI#630" & vbCrLf)
    sb.Append("QATAR                                           #QA#QAT#634" & vbCrLf)
    sb.Append("REUNION                                         #RE#REU#638" & vbCrLf)
    sb.Append("ROMANIA                                         #RO#ROU#642" & vbCrLf)
    sb.Append("RUSSIAN FEDERATION                              #RU#RUS#643" & vbCrLf)
    sb.Append("RWANDA                                          #RW#RWA#646" & vbCrLf)
    sb.Append("SAINT HELENA                                    #SH#SHN#654" & vbCrLf)
    sb.Append("SAINT KITTS AND NEVIS                           #KN#KNA#659" & vbCrLf)
    sb.Append("SAINT LUCIA                                     #LC#LCA#662" & vbCrLf)
    sb.Append("SAINT PIERRE AND MIQUELON                       #PM#SPM#666" & vbCrLf)
    sb.Append("SAINT VINCENT AND THE GRENADINES                #VC#VCT#670" & vbCrLf)
    sb.Append("SAMOA                                           #WS#WSM#882" & vbCrLf)
    sb.Append("SAN MARINO                                      #SM#SMR#674" & vbCrLf)
    sb.Append("SAO TOME AND PRINCIPE                           #ST#STP#678" & vbCrLf)
    sb.Append("SAUDI ARABIA                                    #SA#SAU#682" & vbCrLf)
    sb.Append("SENEGAL                                         #SN#SEN#686" & vbCrLf)
    sb.Append("SERBIA AND MONTENEGRO                           #CS#SCG#891" & vbCrLf)
    sb.Append("SEYCHELLES                                      #SC#SYC#690" & vbCrLf)
    sb.Append("SIERRA LEONE                                    #SL#SLE#694" & vbCrLf)
    sb.Append("SINGAPORE                                       #SG#SGP#702" & vbCrLf)
    sb.Append("SLOVAKIA                                        #SK#SVK#703" & vbCrLf)
    sb.Append("SLOVENIA                                        #SI#SVN#705" & vbCrLf)
    sb.Append("SOLOMON ISLANDS                                 #SB#SLB#090" & vbCrLf)
    sb.Append("SOMALIA                                         #SO#SOM#706" & vbCrLf)
    sb.Append("SOUTH AFRICA                                    #ZA#ZAF#710" & vbCrLf)
    sb.Append("SOUTH GEORGIA AND THE SOUTH SANDWICH ISLANDS    #GS#SGS#239" & vbCrLf)
    sb.Append("SPAIN                                           #ES#ESP#724" & vbCrLf)
    sb.Append("SRI LANKA                                       #LK#LKA#144" & vbCrLf)
    sb.Append("SUDAN                                           #SD#SDN#736" & vbCrLf)
    sb.Append("SURINAME                                        #SR#SUR#740" & vbCrLf)
    sb.Append("SVALBARD AND JAN MAYEN ISLANDS                  #SJ#SJM#744" & vbCrLf)
    sb.Append("SWAZILAND                                       #SZ#SWZ#748" & vbCrLf)
    sb.Append("SWEDEN                                          #SE#SWE#752" & vbCrLf)
    sb.Append("SWITZERLAND                                     #CH#CHE#756" & vbCrLf)
    sb.Append("SYRIAN ARAB REPUBLIC                            #SY#SYR#760" & vbCrLf)
    sb.Append("TAIWAN                                          #TW#TWN#158" & vbCrLf)
    sb.Append("TAJIKISTAN                                      #TJ#TJK#762" & vbCrLf)
    sb.Append("TANZANIA, UNITED REPUBLIC OF                    #TZ#TZA#834" & vbCrLf)
    sb.Append("THAILAND                                        #TH#THA#764" & vbCrLf)
    sb.Append("TIMOR-LESTE                                     #TL#TLS#626" & vbCrLf)
    sb.Append("TOGO                                            #TG#TGO#768" & vbCrLf)
    sb.Append("TOKELAU                                         #TK#TKL#772" & vbCrLf)
    sb.Append("TONGA                                           #TO#TON#776" & vbCrLf)
    sb.Append("TRINIDAD AND TOBAGO                             #TT#TTO#780" & vbCrLf)
    sb.Append("TUNISIA                                         #TN#TUN#788" & vbCrLf)
    sb.Append("TURKEY                                          #TR#TUR#792" & vbCrLf)
    sb.Append("TURKMENISTAN                                    #TM#TKM#795" & vbCrLf)
    sb.Append("TURKS AND CAICOS ISLANDS                        #TC#TCA#796" & vbCrLf)
    sb.Append("TUVALU                                          #TV#TUV#798" & vbCrLf)
    sb.Append("UGANDA                                          #UG#UGA#800" & vbCrLf)
    sb.Append("UKRAINE                                         #UA#UKR#804" & vbCrLf)
    sb.Append("UNITED ARAB EMIRATES                            #AE#ARE#784" & vbCrLf)
    sb.Append("UNITED KINGDOM                                  #GB#GBR#826" & vbCrLf)
    sb.Append("UNITED STATES                                   #US#USA#840" & vbCrLf)
    sb.Append("UNITED STATES MINOR OUTLYING ISLANDS            #UM#UMI#581" & vbCrLf)
    sb.Append("URUGUAY                                         #UY#URY#858" & vbCrLf)
    sb.Append("UZBEKISTAN                                      #UZ#UZB#860" & vbCrLf)
    sb.Append("VANUATU                                         #VU#VUT#548" & vbCrLf)
    sb.Append("VATICAN CITY STATE (HOLY SEE)                   #VA#VAT#336" & vbCrLf)
    sb.Append("VENEZUELA                                       #VE#VEN#862" & vbCrLf)
    sb.Append("VIET NAM                                        #VN#VNM#704" & vbCrLf)
    sb.Append("VIRGIN ISLANDS (BRITISH)                        #VG#VGB#092" & vbCrLf)
    sb.Append("VIRGIN ISLANDS (U.S.)                           #VI#VIR#850" & vbCrLf)
    sb.Append("WALLIS AND FUTUNA ISLANDS                       #WF#WLF#876" & vbCrLf)
    sb.Append("WESTERN SAHARA                                  #EH#ESH#732" & vbCrLf)
    sb.Append("YEMEN                                           #YE#YEM#887" & vbCrLf)
    sb.Append("ZAMBIA                                          #ZM#ZMB#894" & vbCrLf)
    ' The last entry has no trailing vbCrLf, so the split produces no empty final element. An
    ' empty element has only one '#' field, so indexing (1) on it would throw and abort the whole
    ' update through the empty Catch.
    sb.Append("ZIMBABWE                                        #ZW#ZWE#716")

    ' Splits the combined text back into one element per country. Any line-break character a piece
    ' still carries at its start is removed later, when the caller trims each field.
    Return sb.ToString.Split(vbCrLf)

  End Function

End Module
