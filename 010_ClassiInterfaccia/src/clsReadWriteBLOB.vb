' Moves images in and out of database BLOB fields through the Priradex.Data interfaces. Reading
' turns a field's byte array into an Image. Writing encodes an Image into a MemoryStream, either
' in a format the caller picks or by trying a fixed list of formats in turn, and passes it to
' PutStreamToFieldBlob. There, a missing or empty stream becomes an update that sets the field to
' null followed by a commit, and any other stream goes through the connection's SaveStream. Errors
' come back as Nothing or False rather than exceptions.
Option Strict Off
Imports System
Imports System.IO
Imports Priradex.Data

Public Class clsReadWriteBLOB

	''' <summary>
	''' The private constructor means the class cannot be instantiated; only its Shared members are
	''' used.
	''' </summary>
	Private Sub New()
	End Sub

	Public Shared Function GetImageFromFieldBlob(Field As IFieldParameter) As Image
		Dim oImageResponse As Image=Nothing
		Try

			' Field.Value must hold a Byte array; a null value, a value of another type or bytes
			' that do not decode all end in the catch and give Nothing. True makes GDI+ apply the
			' image's embedded colour management.
			Dim oObjectBytesArray() As Byte=CType(Field.Value, Byte())
			oImageResponse=Image.FromStream(New MemoryStream(oObjectBytesArray), True)

		Catch ex As Exception
			oImageResponse=Nothing
		End Try
		Return oImageResponse
	End Function

	Public Shared Function GetStreamFromImage(oImage As Image) As MemoryStream
		Dim oStreamResponse As Stream=Nothing

		'Trova il formato specifico
		Try
			' Formats are tried in this fixed order, starting with Bmp, each on a fresh
			' MemoryStream; the first Save that does not throw wins, and if all of them fail the
			' result is Nothing.
			oStreamResponse=New MemoryStream
			oImage.Save(oStreamResponse, System.Drawing.Imaging.ImageFormat.Bmp)
		Catch ex As Exception
			Try
				oStreamResponse=New MemoryStream
				oImage.Save(oStreamResponse, System.Drawing.Imaging.ImageFormat.Jpeg)
			Catch ex1 As Exception
				Try
					oStreamResponse=New MemoryStream
					oImage.Save(oStreamResponse, System.Drawing.Imaging.ImageFormat.Png)
				Catch ex3 As Exception
					Try
						oStreamResponse=New MemoryStream
						oImage.Save(oStreamResponse, System.Drawing.Imaging.ImageFormat.Gif)
					Catch ex4 As Exception
						Try
							oStreamResponse=New MemoryStream
							oImage.Save(oStreamResponse, System.Drawing.Imaging.ImageFormat.MemoryBmp)
						Catch ex5 As Exception
							Try
								oStreamResponse=New MemoryStream
								oImage.Save(oStreamResponse, System.Drawing.Imaging.ImageFormat.Tiff)
							Catch ex6 As Exception
								Try
									oStreamResponse=New MemoryStream
										oImage.Save(oStreamResponse, System.Drawing.Imaging.ImageFormat.Emf)
								Catch ex7 As Exception
									Try
										oStreamResponse=New MemoryStream
										oImage.Save(oStreamResponse, System.Drawing.Imaging.ImageFormat.Exif)
									Catch ex8 As Exception
										Try
											oStreamResponse=New MemoryStream
											oImage.Save(oStreamResponse, System.Drawing.Imaging.ImageFormat.Wmf)
										Catch ex9 As Exception
											Try
												oStreamResponse=New MemoryStream
												oImage.Save(oStreamResponse, System.Drawing.Imaging.ImageFormat.Icon)
											Catch ex10 As Exception
												oStreamResponse=Nothing
											End Try
										End Try
									End Try
								End Try
							End Try
						End Try
					End Try
				End Try
			End Try
		End Try

		Return oStreamResponse
	End Function

	Public Shared Function PutImageToFieldBlob(Connection As IConnection, cTable As String, cField As String, cWhere As String, oImage As Image) As Boolean

		Dim lReturn As Boolean=False

		Try

			Dim ImageMemoryStream As MemoryStream=New MemoryStream
			' A null image sends an empty stream, which PutStreamToFieldBlob turns into setting
			' the field to null.
			If (oImage Is Nothing) Then

				'Cancella il contenuto del campo 
				Return PutStreamToFieldBlob(Connection, cTable, cField, cWhere, ImageMemoryStream)

			Else

				'Ottiene lo stream
				ImageMemoryStream=GetStreamFromImage(oImage)
				'Scrive lo stream nel database
				Return PutStreamToFieldBlob(Connection, cTable, cField, cWhere, ImageMemoryStream)

			End If

		Catch ex As Exception
			lReturn=False

		End Try

		Return lReturn

	End Function

	''' <summary>
	''' Saves only in the given format, with no fallback; if Save fails or the image is null, it
	''' returns False and leaves the database untouched.
	''' </summary>
	Public Shared Function PutImageToFieldBlob(Connection As IConnection, cTable As String, cField As String, cWhere As String, oImage As Image, oImageFormat As System.Drawing.Imaging.ImageFormat) As Boolean

		Dim lReturn As Boolean=False

		Try

			Dim ImageMemoryStream As MemoryStream=New MemoryStream
			oImage.Save(ImageMemoryStream, oImageFormat)
			'Scrive lo stream nel database
			lReturn=PutStreamToFieldBlob(Connection, cTable, cField, cWhere, ImageMemoryStream)

		Catch ex As Exception
			lReturn=False

		End Try

		Return lReturn

	End Function

	Public Shared Function PutStreamToFieldBlob(Connection As IConnection, cTable As String, cField As String, cWhere As String, oStream As MemoryStream) As Boolean

		Dim lReturn As Boolean = False

		Try

            ' Nothing and zero length both mean clearing the field: it is set to null by a plain
            ' update followed by an explicit commit, instead of going through SaveStream.
            If oStream Is Nothing OrElse oStream.Length = 0 Then

				Dim cCommand As String = "update " & cTable & " set " & cField & " = null where " & cWhere
                Connection.ExecuteNonQuery(cCommand, False)
                Connection.ExecuteNonQuery("commit", False)
            Else
                lReturn = Connection.SaveStream(cTable, cField, cWhere, oStream)
            End If

            lReturn = True
        Catch ex As Exception
            lReturn = False
        End Try

		Return lReturn
	End Function

End Class
