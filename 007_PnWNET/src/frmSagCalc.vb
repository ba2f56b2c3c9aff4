' Turns field measurements into a mid-span sag for a wire span, either from attachment heights and
' one measured point or from return-wave timing, and prints the form to a PDF report. Both buttons
' write the rounded result to the public Res field and to a label. Editing any input clears the
' matching result label, so a stale figure is never shown next to changed values. Printing builds
' a MigraDoc document, renders it to a temporary PDF and opens it.
Option Compare Text

Imports CustomControls
Imports PNWCommon

Public Class frmSagCalc
	''' <summary>
	''' Holds the last computed sag from either calculation. It is reset to 0 on load.
	''' </summary>
	Public Res As Single
	Private logoFile As String
	Private Sub frmSagCalc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Try
			Icon = Api.FormIcon
			lblSag1.Text = My.Resources.sagten
			lblWave.Text = My.Resources.wave

			SetFonts(Me)

			Res = 0
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.Information, "Sag calc")
		End Try
	End Sub

	Private Sub txtNum_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNum.TextChanged
		Try
			lblRes2.Text = ""
			' Only well-formed numbers update the caption. Other text leaves the previous caption
			' in place.
			If txtNum.ValidSingle Then
				lblTime.Text = "Time for " & txtNum.Text & " return waves (sec)"
			End If
		Catch ex As Exception

		End Try
	End Sub
	Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
		WaveCalc()
	End Sub
	Private Sub WaveCalc()
		Try
			If txtNum.ValidSingle AndAlso txtTime.ValidSingle AndAlso txtNum.ToSingle <> 0 Then
				' Example: time 6 and 3 waves gives (6/3)^2 = 4, and 4 × 0.3064578125 = 1.2258,
				' which rounds to 1.23. The check on txtNum above rules out a zero divisor.
				Res = Math.Round(0.3064578125 * ((txtTime.ToSingle / txtNum.ToSingle) ^ 2), 2)
				lblRes2.Text = "Mid-span sag: " & Res.ToString
			End If

		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.Information, "Wave calc")

		End Try
	End Sub

	Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
		' In trial mode printing is blocked. Any error in the non-trial branch is swallowed
		' silently.
		If Not TrialMode Then
			Try
				SagPrint()
			Catch ex As Exception

			End Try
		Else
			MsgBox("This function is not available in Trial mode", MsgBoxStyle.Information, "Trial")
		End If
	End Sub
	Private Sub SagPrint()
		Try

			Printout()

		Catch ex As Exception

		End Try
	End Sub

	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		SagCalc()
	End Sub
	Private Sub SagCalc()
		Dim A As Single, F As Single
		Try
			If ValidVals() Then
				' Keeping dist strictly between 0 and span keeps d/span in (0,1). That makes F <
				' 0.25, so the divisor 4F−1 is always negative and never zero.
				If txtDist.ToSingle > 0 And txtDist.ToSingle < txtSpan.ToSingle And txtinSpan.ToSingle > 0 And txtSpan.ToSingle > 0 Then
					' A is the slope between the two attachment heights per unit of span.
					A = (txtAtt2.ToSingle - txtAtt1.ToSingle) / txtSpan.ToSingle
					F = (txtDist.ToSingle / txtSpan.ToSingle - 0.5) ^ 2
					' Example: att1 10, att2 12, span 100, dist 25, in-span height 9, offset 0
					' gives A = 0.02 and F = 0.0625. The numerator is 9 − 10 − 0.5 = −1.5, and
					' −1.5 / −0.75 = 2.00. Because the divisor is negative, a measured point above
					' the line between the attachments yields a negative sag.
					Res = Math.Round((txtinSpan.ToSingle + txtGndOffset.ToSingle - txtAtt1.ToSingle - (txtDist.ToSingle * A)) / (F * 4 - 1), 2)
					If Res < 0 Then
						MsgBox("The values you have entered produce a negative value for the Sag." + vbCrLf + "Review values and try again.", MsgBoxStyle.Information, "Calculate")
						lblRes1.Text = ""
					Else

						lblRes1.Text = "Mid-span sag: " & Res.ToString

					End If
				Else
					MsgBox("Invalid entries, please check.", MsgBoxStyle.Information, "Calculate sag")
				End If
			Else

			End If


		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.Information, "Sag calc")

		End Try
	End Sub

	''' <summary>
	''' Checks the six inputs in order and stops at the first invalid one, so only that box gets the
	''' error marker. Markers from earlier runs are cleared first.
	''' </summary>
	Private Function ValidVals() As Boolean
		Try
			ErrorProvider1.Clear()
			Dim ctrl As clsxTextBox
			For Each ctrl In {txtAtt1, txtAtt2, txtSpan, txtinSpan, txtGndOffset, txtDist}
				If Not ctrl.ValidSingle Then
					ErrorProvider1.SetError(ctrl, "Invalid value")
					Return False
				End If
			Next
			Return True

		Catch ex As Exception
			Return False
		End Try

	End Function
	Sub Printout()
		Try
			Dim doc As New MigraDoc.DocumentObjectModel.Document
			Dim bvSec As New MigraDoc.DocumentObjectModel.Section
			Dim temppath As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName() & ".pdf")
			With doc.Info
				.Author = "SylaVia"
				.Title = "Sag calculations"

			End With

			PnWCommon2.modMisc.DefineStyles(doc)
			bvSec = doc.AddSection
			' Cloning gives the section its own page setup. The margin and format changes below
			' then apply only to this section.
			bvSec.PageSetup = doc.DefaultPageSetup.Clone() ' MigraDoc 6 keeps DefaultPageSetup unchanged
			With bvSec.PageSetup
				.PageFormat = MigraDoc.DocumentObjectModel.PageFormat.A4
				.LeftMargin = MigraDoc.DocumentObjectModel.Unit.FromCentimeter(2)
				.RightMargin = "1cm"
			End With

			AddContent(bvSec)

			Dim renderer As New MigraDoc.Rendering.PdfDocumentRenderer() With {.Document = doc}
			renderer.RenderDocument()
			renderer.PdfDocument.Save(temppath)
			Try
				' The logo file written by AddContent is deleted only after rendering, because the
				' renderer reads it from disk.
				If logoFile IsNot Nothing Then IO.File.Delete(logoFile)
			Catch
			End Try

			' Opens the PDF with whatever program the system associates with .pdf files.
			Process.Start(temppath)

		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.Information, "Print report")
		End Try
	End Sub

	Private Sub AddContent(ByVal asec As MigraDoc.DocumentObjectModel.Section)

		Try

			Dim spar As MigraDoc.DocumentObjectModel.Paragraph
			Dim testtext As String = ""

			With asec
				Const head As String = "Sag calculation from field measurements"
				.AddParagraph(head, "Title")

				' Assumes the options dictionary has a "version" key. If it is missing, the
				' exception is caught below and shown as a message.
				Dim simpletext As String = "v" & CType(PnWAPI.clsPnWAPI.Options, Dictionary(Of String, Object))("version").ToString
				spar = New MigraDoc.DocumentObjectModel.Paragraph
				spar.AddText(Now.ToShortDateString & " " & Now.ToShortTimeString)
				spar.AddTab()
				spar.AddTab()
				spar.AddText("Report by Poles 'n' Wires " & simpletext & " #" & Util.LicColl.Item("serial"))

				Dim buitje As MigraDoc.DocumentObjectModel.Shapes.Image

				Dim bmp As New System.Drawing.Bitmap(My.Resources.logo30mm600dpi)
				' GetTempFileName creates an empty file. The PNG is saved beside it under the same
				' name plus ".png", and the empty stub is then removed.
				Dim bmpstub As String = System.IO.Path.GetTempFileName
				Dim bmpfile As String = bmpstub & ".png"
				bmp.Save(bmpfile, System.Drawing.Imaging.ImageFormat.Png)
				bmp.Dispose()
				System.IO.File.Delete(bmpstub)
				logoFile = bmpfile
				buitje = spar.AddImage(bmpfile)
				buitje.LockAspectRatio = True
				buitje.Height = "15mm"
				' The footer holds the date and time, the version and serial text, and the logo
				' scaled to 15 mm high.
				.Footers.Primary.Add(spar)

				' Captures the form with offsets derived from the tab header height plus 3 pixels.
				' The image is then scaled to 18 cm wide, keeping its proportions.
				Dim scrimg As MigraDoc.DocumentObjectModel.Shapes.Image = .AddImage(CopyScreen(Me, Me.ClientSize.Height - TabControl1.ItemSize.Height - 3, Me.ClientSize.Width, 0, TabControl1.ItemSize.Height + 3))
				scrimg.LockAspectRatio = True
				scrimg.Width = "18cm"

			End With
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.Information, "Print report; content")
		End Try
	End Sub

	''' <summary>
	''' One handler serves all six sag inputs. Any edit clears the shown result.
	''' </summary>
	Private Sub txtAtt1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAtt1.TextChanged, txtAtt2.TextChanged, txtDist.TextChanged, txtinSpan.TextChanged, txtGndOffset.TextChanged, txtSpan.TextChanged
		lblRes1.Text = ""
	End Sub

	Private Sub txtTime_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTime.TextChanged
		lblRes2.Text = ""

	End Sub

End Class
