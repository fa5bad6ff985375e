' Reads a storage destination and an image size from the PROPRIETA_GENERALI table, then resizes
' every stored node image of one keyboard to a square PNG and either writes it to a folder or
' posts it to a web service. InitModeSaveImagesMobile fills TypeSave, PathToSave and Size, which
' Save then reads. If initialisation fails, the three fields go back to Undefined, empty and zero.
' Save raises EventSavingImages for each image and stops after the first image that fails.
Imports System.Drawing
Imports Priradex.Data

Public Class clsSaveImagesMobile

    ''' <summary>
    ''' Undefined marks a configuration that is missing or failed to initialise.
    ''' </summary>
    Public Enum DefTypeSaveImageMobile
        Undefined
        LocalPath
        NetworkPath
        WebServer
    End Enum

    ''' <summary>
    ''' Index is 1-based and Count is the total row count; Image is the resized picture, or Nothing
    ''' when the current image failed.
    ''' </summary>
    Public Event EventSavingImages(ByVal Index As Long, ByVal Count As Long, ByVal Message As String, ByVal Image As Image)

    Public TypeSave As DefTypeSaveImageMobile = DefTypeSaveImageMobile.Undefined
    Public PathToSave As String = ""
    ''' <summary>
    ''' Edge length in pixels of the square thumbnail; zero means not initialised.
    ''' </summary>
    Public Size As Single = 0

    Sub New()
        TypeSave = DefTypeSaveImageMobile.Undefined
        PathToSave = ""
        Size = 0
    End Sub

    ''' <summary>
    ''' The stored value is sorted by its shape. A value starting with "\\" is a network share: its
    ''' server must answer a ping and the directory must exist. A value starting with "SERVICE:" is
    ''' a web service base URL. A value starting with a letter is a local directory, which must
    ''' exist. An empty value throws on Substring, and the Catch turns that into False.
    ''' </summary>
    Public Function InitModeSaveImagesMobile(ByVal Connection As IConnection) As Boolean
        Dim TestInit As Boolean = False

        Try
            Dim cSQL As String = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'MOBILE_PATH_SAVE_IMAGES'"
            Dim RS As IRecordSet = Connection.ExecuteQuery(cSQL)


            Dim cValue As String = ""
            If RS.EOF = False Then
                If RS.Fields("valore").IsNull = False Then
                    cValue = RS.Fields("valore").Value.ToString()
                    If cValue.StartsWith("\\") Then
                        'Network path
                        Dim NameServer As String = ""
                        ' The server is the text between the leading "\\" and the next backslash,
                        ' e.g. "\\srv01\img\mobile" gives "srv01".
                        If cValue.Substring(2).Contains("\") Then
                            NameServer = cValue.Substring(2, cValue.Substring(2).IndexOf("\"))
                        Else
                            NameServer = cValue
                        End If
                        Dim MyPing As New System.Net.NetworkInformation.Ping
                        ' An unreachable host within 3000 ms leaves TestInit False, so the share
                        ' is rejected.
                        Dim MyReply As System.Net.NetworkInformation.PingReply = MyPing.Send(NameServer, 3000)
                        If MyReply.Status = System.Net.NetworkInformation.IPStatus.Success Then
                            If System.IO.Directory.Exists(cValue) Then
                                TestInit = True
                                ' A trailing backslash is added so Save can append the file name
                                ' directly.
                                If cValue.EndsWith("\") = False Then cValue = cValue + "\"
                                TypeSave = DefTypeSaveImageMobile.NetworkPath
                                PathToSave = cValue
                            End If
                        End If
                    ElseIf cValue.StartsWith("SERVICE:") Then
                        'Web service
                        TestInit = True
                        TypeSave = DefTypeSaveImageMobile.WebServer
                        PathToSave = cValue.Substring(8)
                    ElseIf "ABCDEFGHIJKLMNOPQRSTUVWXYZ".Contains(cValue.Substring(0, 1).ToUpper()) Then
                        'Local path, verificare
                        If System.IO.Directory.Exists(cValue) Then
                            TestInit = True
                            TypeSave = DefTypeSaveImageMobile.LocalPath
                            If cValue.EndsWith("\") = False Then cValue = cValue + "\"
                            PathToSave = cValue
                        End If
                    End If
                End If
            End If
            RS.Close()

            ' The size is read only once a destination is accepted; a missing or zero size makes
            ' the whole initialisation fail.
            If TestInit = True Then
                Size = Me.InitSizeImage(Connection)
                TestInit = (Size > 0)
            End If

        Catch ex As Exception
            TestInit = False
        End Try

        ' Any failure clears all three fields, so no partial configuration is kept.
        If TestInit = False Then
            TypeSave = DefTypeSaveImageMobile.Undefined
            PathToSave = ""
            Size = 0
        End If

        Return TestInit
    End Function

    ''' <summary>
    ''' Returns 0 when the row is missing, null or non-numeric, or when the query throws. A value
    ''' with decimals passes IsNumeric but fails Long.Parse, which also ends in 0.
    ''' </summary>
    Private Function InitSizeImage(ByVal Connection As IConnection) As Single
        Dim Size As Single = 0

        Try
            Dim cSQL As String = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'MOBILE_IMAGES_SIZE'"
            Dim RS As IRecordSet = Connection.ExecuteQuery(cSQL)
            If RS.EOF = False Then
                If RS.Fields("valore").IsNull = False Then
                    If IsNumeric(RS.Fields("valore").Value.ToString()) Then
                        Size = Long.Parse(RS.Fields("valore").Value.ToString())
                    End If
                End If
            End If
            RS.Close()
        Catch ex As Exception
            Size = 0
        End Try

        Return Size
    End Function

    Public Function Save(ByVal Connection As IConnection, ByVal UserCode As String, ByVal IdTastiera As Long) As Boolean
        Dim TestSave As Boolean = False

        Try
            ' Only nodes of this keyboard that have a non-null IMAGE are selected.
            Dim cSQL As String = "select DESCR, IDNODO, IMAGE from NODI_TASTIERA where IDTASTIERA = " + IdTastiera.ToString() + " and IMAGE IS NOT NULL"
            Dim RS As IRecordSet = Connection.ExecuteQuery(cSQL)

            ' Count is used only in the progress events.
            Dim Count As Long = Convert.ToInt64(RS.RecordCount)
            Dim Index As Long = 0
            Dim imgShown As Image = Nothing

            TestSave = True
            ' The loop ends at the last record, or once TestSave has become False.
            Do While RS.EOF = False AndAlso TestSave <> False

                Try

                    Dim ReadData() As Byte = CType(RS.Fields("image").Value, Byte())
                    Dim msIn As System.IO.MemoryStream = New System.IO.MemoryStream(ReadData)
                    Dim img As Image = Image.FromStream(msIn)

                    ' The decoded image is shrunk to a Size-by-Size PNG, and that result is
                    ' decoded again into imgtemp.
                    Dim imgtemp As Image = Image.FromStream(clsTastiera.CreateStreamSmallImageSize(msIn, img, New System.Drawing.Size(CInt(Size), CInt(Size)), System.Drawing.Imaging.ImageFormat.Png))

                    Index += 1

                    If TypeSave = clsSaveImagesMobile.DefTypeSaveImageMobile.WebServer Then

                        RaiseEvent EventSavingImages(Index, Count, "Trasferimento " + RS.Fields("descr").Value.ToString(), imgtemp)

                        TestSave = SaveImageFromService(UserCode, IdTastiera, CType(RS.Fields("idnodo").Value, Long), imgtemp, PathToSave)

                    Else

                        RaiseEvent EventSavingImages(Index, Count, "Salvataggio " + RS.Fields("descr").Value.ToString(), imgtemp)

                        ' Files are named "<IdTastiera>_<IdNodo>.png", e.g. keyboard 12 and node
                        ' 345 give "12_345.png" inside PathToSave.
                        imgtemp.Save(PathToSave + IdTastiera.ToString().Trim + "_" + RS.Fields("idnodo").Value.ToString().Trim + ".png", Imaging.ImageFormat.Png)
                        TestSave = True

                    End If

                    ' The handler shows imgtemp until the next picture replaces it. msIn is left
                    ' open: imgtemp may be read from it.
                    If imgShown IsNot Nothing Then imgShown.Dispose()
                    imgShown = imgtemp
                    img.Dispose()

                Catch ex As Exception
                    ' A failed image raises an error event; the loop still calls MoveNext but then
                    ' exits.
                    TestSave = False
                    RaiseEvent EventSavingImages(Index, Count, "Operazione terminata con errori.", Nothing)
                End Try

                RS.MoveNext()

            Loop

            RS.Close()

        Catch ex As Exception
            TestSave = False
        End Try

        Return TestSave
    End Function

    ''' <summary>
    ''' Returns True only when the service answers 200 and the body contains the literal
    ''' "&lt;Saved&gt;true&lt;/Saved&gt;"; any exception returns False.
    ''' </summary>
    Private Function SaveImageFromService(ByVal UserCode As String, ByVal IdTastiera As Long, ByVal IdNodo As Long, ByVal oImage As Image, ByVal cServer As String) As Boolean
        Dim TestSave As Boolean = False

        Dim oWebRequest As System.Net.HttpWebRequest = CType(System.Net.WebRequest.Create(New Uri(cServer + "/PutImageTastiera")), System.Net.HttpWebRequest)
        Dim oWebResponse As System.Net.HttpWebResponse = Nothing

        Try

            Dim msg As String

            Dim MyMS As New IO.MemoryStream()
            oImage.Save(MyMS, Imaging.ImageFormat.Png)
            Dim Image64 As String = Convert.ToBase64String(MyMS.ToArray())

            msg = "UserCode=" + UserCode + "&IdTastiera=" + IdTastiera.ToString().Trim + "&IdNodo=" + IdNodo.ToString().Trim
            ' The parameters and the base64 PNG form one query string, which is then ASCII-encoded
            ' and base64-encoded again into the single String64 field. For example, UserCode "U1",
            ' keyboard 12 and node 345 give "UserCode=U1&IdTastiera=12&IdNodo=345&ImageString=<png
            ' base64>" before the outer encoding.
            msg = "String64=" + Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(msg + "&ImageString=" + Image64))

            Dim EncoderASCII As New System.Text.ASCIIEncoding
            Dim PostData() As Byte = EncoderASCII.GetBytes(msg)

            ' Timeout is 30 seconds.
            oWebRequest.Timeout = 30000
            oWebRequest.Method = "POST"
            oWebRequest.ContentType = "application/x-www-form-urlencoded"
            oWebRequest.ContentLength = PostData.Length

            Dim Stream As IO.Stream = oWebRequest.GetRequestStream()
            Stream.Write(PostData, 0, PostData.Length)
            Stream.Close()

            oWebResponse = CType(oWebRequest.GetResponse(), System.Net.HttpWebResponse)

            If oWebResponse.StatusCode = Net.HttpStatusCode.OK Then
                Dim readStream As System.IO.StreamReader = New System.IO.StreamReader(oWebResponse.GetResponseStream())
                Dim rValue As String = readStream.ReadToEnd()
                readStream.Close()
                TestSave = rValue.Contains("<Saved>true</Saved>")
            Else
                TestSave = False
            End If

        Catch ex As Exception
            TestSave = False
        End Try

        Return TestSave
    End Function

End Class
