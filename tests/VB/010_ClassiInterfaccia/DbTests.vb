' Tests of 010's database work over one connection per test: translations looked up in and added
' to APP_MESSAGES, workstation login against POSTAZIONI, and an image written to a BLOB column and
' read back. Each test removes the rows or table it creates in a Finally block, so a failed assert
' leaves nothing behind for the next run.
Imports System.Drawing
Imports ClassiInterfaccia
Imports Priradex.Data
Imports Priradex.Data.oracle

''' <summary>
''' 010's jobs on the stand-in database: translations from APP_MESSAGES, the workstation found in
''' POSTAZIONI (db/evolution/010_ClassiInterfaccia.sql registers this machine) and images kept in
''' a BLOB.
''' </summary>
<Collection("WinForms")>
Public Class DbTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test opens its own connection and
    ''' Dispose closes it.
    ''' </summary>
    Private ReadOnly oConn As CConnectionOracle = TestDb.Open()

    Public Sub Dispose() Implements IDisposable.Dispose
        oConn.Close()
    End Sub

    Private Function Query(sql As String) As IRecordSet
        Return oConn.ExecuteQuery(sql)
    End Function

    <Fact>
    Public Sub TranslateReadsTheCultureColumnAndLearnsNewItalianMessages()
        ' The row pairs an Italian text with its English form; the key is the Italian one.
        oConn.ExecuteNonQuery("insert into APP_MESSAGES (DESC_IT_IT, DESC_EN_US) values ('Prova {0} 010', 'Test {0} 010')")
        Try
            clsCulturMessages.SetCulturCode("en-US", oConn)
            ' With en-US the English column is read and {0} is filled with the argument: "Test 5
            ' 010".
            Assert.Equal("Test 5 010", clsCulturMessages.Translate("Prova {0} 010", 5))
            ' A text with no row comes back as it was given.
            Assert.Equal("Sconosciuto 010", clsCulturMessages.Translate("Sconosciuto 010"))
            ' With Learning on, an Italian text that has no row is returned unchanged and also
            ' inserted into APP_MESSAGES, as the query after it checks.
            clsCulturMessages.Learning = True
            clsCulturMessages.SetCulturCode("it-IT", oConn)
            Assert.Equal("Nuovo 010", clsCulturMessages.Translate("Nuovo 010"))
            Assert.False(Query("select * from APP_MESSAGES where DESC_IT_IT = 'Nuovo 010'").EOF)
        Finally
            clsCulturMessages.Learning = False
            ' The culture goes back to it-IT without a connection, so later tests do not read
            ' translations through this test's connection.
            clsCulturMessages.SetCulturCode("it-IT", Nothing)
            oConn.ExecuteNonQuery("delete from APP_MESSAGES where DESC_IT_IT in ('Prova {0} 010', 'Nuovo 010')")
        End Try
    End Sub

    <Fact>
    Public Sub LoginFindsThisMachineAndFailsForAnUnknownReference()
        Dim pc As New ClientPC(oConn)
        Assert.True(pc.Login())
        ' This machine is registered as workstation 1, found by its machine name.
        Assert.Equal(1L, pc.ClientID)
        Assert.Equal(ClientPC.ClientReferenceMode.MachineName, pc.TypeClientRefMode)
        Assert.Equal("Default", New ClientPC(oConn, pc.ClientID).Zona.Descr)

        Dim other As New ClientPC(oConn)
        other.SetClientReference(ClientPC.ClientReferenceMode.NetworkMacAddress)
        Assert.False(other.Login())
        ' An unknown reference fails the login and leaves ClientID at 0.
        Assert.Equal(0L, other.ClientID)

        ' 015: the workstation registered by its plain reference name (the machine name), not hashed.
        oConn.ExecuteNonQuery("insert into POSTAZIONI (IDPOSTAZIONE, DESCR, STRINGID) values (9010, 'Nome 010', :pREF)", New clsParameters(":pREF", Environment.MachineName))
        Try
            ' With ClientCrypted off and OnlyReferenceName, login compares STRINGID with the plain
            ' machine name, the value inserted just above.
            Dim byName As New ClientPC(oConn) With {.ClientCrypted = False, .TypeClientRefMode = ClientPC.ClientReferenceMode.OnlyReferenceName}
            Assert.True(byName.Login())
            ' The comparison ignores case, so a machine name stored in other letters still counts.
            Assert.Equal(Environment.MachineName, Query("select STRINGID from POSTAZIONI where IDPOSTAZIONE = " & byName.ClientID).Fields("STRINGID").Value, ignoreCase:=True)
        Finally
            oConn.ExecuteNonQuery("delete from POSTAZIONI where IDPOSTAZIONE = 9010")
        End Try
    End Sub

    <Fact>
    Public Sub ImageGoesToABlobAndBack()
        oConn.ExecuteNonQuery("create or replace table T010_IMMAGINI (ID NUMBER, IMG BLOB)")
        Try
            ' The row must exist first, since the image is written into the row picked by "ID =
            ' 1".
            oConn.ExecuteNonQuery("insert into T010_IMMAGINI (ID) values (1)")
            Dim bmp As New Bitmap(3, 2)
            ' One red pixel at (2, 1) shows that pixels, not only the size, survive the trip
            ' through the BLOB.
            bmp.SetPixel(2, 1, Color.Red)
            Assert.True(clsReadWriteBLOB.PutImageToFieldBlob(oConn, "T010_IMMAGINI", "IMG", "ID = 1", bmp))
            Dim img = DirectCast(clsReadWriteBLOB.GetImageFromFieldBlob(Query("select IMG from T010_IMMAGINI").Fields("IMG")), Bitmap)
            Assert.Equal(New Size(3, 2), img.Size)
            Assert.Equal(Color.Red.ToArgb(), img.GetPixel(2, 1).ToArgb())
            ' Writing Nothing clears the column, which must then read back as NULL.
            clsReadWriteBLOB.PutImageToFieldBlob(oConn, "T010_IMMAGINI", "IMG", "ID = 1", Nothing)
            Assert.True(Query("select IMG from T010_IMMAGINI").Fields("IMG").IsNull)
        Finally
            oConn.ExecuteNonQuery("drop table T010_IMMAGINI")
        End Try
    End Sub
End Class
