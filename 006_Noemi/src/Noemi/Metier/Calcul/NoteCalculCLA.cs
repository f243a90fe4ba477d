/*
 * Fills a Word calculation-note template for a CLA object and adds one results table plus one
 * drawing for each filled joist slot. majSignets drives everything: it writes text values into
 * named bookmarks and then shows the drawing form. With the form open, it draws and captures each
 * non-null slot of cla.listPoutrelle (indexes 0 to 3, lettered A to D) and pairs it with the beam
 * at the same index. It passes the collected tables and images on, then closes the form before
 * writing the per-slot, tower and conclusion bookmarks. The drawing object and the table list are
 * fields shared between majSignets and its helpers.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Text;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Wordprocessing;
using Noemi.Presentation;
using Color = DocumentFormat.OpenXml.Wordprocessing.Color;

namespace Noemi.Metier.Calcul
{
	/// <summary>
	/// Specialises NoteCalculBase by overriding majSignets. The template path and the bookmark
	/// helpers (ecrire_signet, ecrireSignetVerif, addListeTableauImagePoutrelle) come from the base
	/// class.
	/// </summary>
	class NoteCalculCLA : NoteCalculBase
	{
		/// <summary>
		/// Source of every value printed in the note. It is read here and never modified.
		/// </summary>
		private readonly CLA cla;
		/// <summary>
		/// The form is created hidden in the constructor and only shown for the duration of the
		/// image section of majSignets.
		/// </summary>
		private readonly FM_DessinPoutrelle fmDessinPoutrelle;
		private readonly DessinPoutrelle dessinPoutrelle;
		/// <summary>
		/// Field reused across calls to majSignets and cleared before each image pass, so a
		/// repeated run does not accumulate tables from the previous one.
		/// </summary>
		private readonly List<TableauImagePoutrelle> listeTableauImagePoutrelle;
		/// <summary>
		/// Used only to test whether the type of slot A belongs to the user's joist library.
		/// </summary>
		private readonly GestionPoutrelle gestionPoutrelle;

		/// <summary>
		/// Records the CLA and the joist manager, sets the template path and builds the drawing
		/// form, which is not displayed until majSignets runs.
		/// </summary>
		public NoteCalculCLA(CLA cla, GestionPoutrelle _gestionPoutrelle)
		{
			// Plain string concatenation with no separator added, so the looked-up value must fit
			// directly after Constante.CheminBase.
			pathNdcModele = Constante.CheminBase + fb.GetString("PATH_NdC_CLA");
			this.cla = cla;
			gestionPoutrelle = _gestionPoutrelle;
			listeTableauImagePoutrelle = new List<TableauImagePoutrelle>();

			// The form's lifetime ends in majSignets, which calls Close after the images are
			// captured, so the form is meant for a single pass.
			fmDessinPoutrelle = new FM_DessinPoutrelle(false);
			dessinPoutrelle = fmDessinPoutrelle.dessinPoutrelle;
		}

		/// <summary>
		/// Order matters: the text bookmarks come first, then the image/table pass with the form
		/// open, then the per-slot bookmarks, the tower values and the conclusion.
		/// cla.listPoutrelle and cla.poutres are indexed from 0 to 3, so both need at least four
		/// entries.
		/// </summary>
		protected override void majSignets()
		{
			majSignetsCartouche();
			ecrire_signet("HauteurSousPoutres", cla.hauteurAC.StrHauteurPoutres);
			ecrire_signet("MasseVolBeton", cla.StrMasseVolBeton);
			// N0 rounds to a whole number with the current culture's group separator, e.g. 12345.6
			// gives "12,346 daN" in an English culture. The tower weight is taken at
			// cla.hauteurAC.HauteurFF.
			ecrire_signet("Qcc", cla.getPoidsTour(cla.hauteurAC.HauteurFF).ToString("N0") + " daN");
			ecrire_signet("InfoPoutres", getInfosPoutres());

			ecrire_signet("TypeTour1", cla.typeTour.Nom);
			ecrire_signet("TypeP", cla.typePoutrelle.Nom);
			ecrire_signet("MrdP", cla.typePoutrelle.StrMrd);
			ecrire_signet("VrdP", cla.typePoutrelle.StrVrd);
			ecrire_signet("RrdP", cla.typePoutrelle.StrRrd);
			ecrire_signet("EP", cla.typePoutrelle.StrE);
			ecrire_signet("IP", cla.typePoutrelle.StrIcm4);
			ecrire_signet("HauteurP", cla.typePoutrelle.StrHauteur);
			ecrire_signet("LargeurP", cla.typePoutrelle.StrLargeur);
			ecrire_signet("PoidsP", cla.typePoutrelle.StrPoids);

			// Only slot A is checked. The null test comes first, so an empty slot A skips the
			// library lookup instead of dereferencing null.
			if (cla.listPoutrelle[0] != null && gestionPoutrelle.bibPoutrelleUser.listPoutrelle.Contains(cla.listPoutrelle[0].TypePoutrelle))
			{
				ecrire_signet("InfoPoutrelleUtilisateur", fb.GetString("InfoPoutrelleUtilisateur"));
			}

			// The plan bookmark is left untouched when no plan is set.
			if (plan != null)
			{
				ecrire_signet("planCLA", plan);
			}

			ecrire_signet("PrCGlobal", cla.GlobalStrPrcMax);
			ecrireSignetVerif("VerifGlobal", cla.GlobalVerif);

			// Calcul et sauvegarde du dessin
			fmDessinPoutrelle.Show();

			// Clearing happens after the form is shown and before any drawing. Without it, a
			// second call would add the previous run's tables again.
			listeTableauImagePoutrelle.Clear();
			// The ratio is computed once, before any slot is drawn, so all four images share the
			// same scale.
			fmDessinPoutrelle.dessinPoutrelle.calculRatioBase();
			// Each slot follows the same pattern: listPoutrelle[i] with letter A to D, paired with
			// cla.poutres[i]. Only the joist is null-checked, not the beam at that index.
			if (cla.listPoutrelle[0] != null)
			{
				Bitmap imagePoutrelleA = getImagePoutrelle(cla.listPoutrelle[0]);
				Table tableauPoutre = creerTableauPoutre("A", cla.listPoutrelle[0], cla.poutres[0]);
				// Every entry targets the same bookmark, "TableauxPoutres", in A-to-D order. A
				// null slot adds nothing, so two filled slots give two entries. The caption is the
				// PoutrelleNdc string, the letter and that slot's own type name.
				listeTableauImagePoutrelle.Add(new TableauImagePoutrelle("TableauxPoutres", fb.GetString("PoutrelleNdc") + " A " + cla.listPoutrelle[0].TypePoutrelle.Nom, tableauPoutre, imagePoutrelleA));
			}
			if (cla.listPoutrelle[1] != null)
			{
				Bitmap imagePoutrelleB = getImagePoutrelle(cla.listPoutrelle[1]);
				Table tableauPoutre = creerTableauPoutre("B", cla.listPoutrelle[1], cla.poutres[1]);
				listeTableauImagePoutrelle.Add(new TableauImagePoutrelle("TableauxPoutres", fb.GetString("PoutrelleNdc") + " B " + cla.listPoutrelle[1].TypePoutrelle.Nom, tableauPoutre, imagePoutrelleB));
			}

			if (cla.listPoutrelle[2] != null)
			{
				Bitmap imagePoutrelleC = getImagePoutrelle(cla.listPoutrelle[2]);
				Table tableauPoutre = creerTableauPoutre("C", cla.listPoutrelle[2], cla.poutres[2]);
				listeTableauImagePoutrelle.Add(new TableauImagePoutrelle("TableauxPoutres", fb.GetString("PoutrelleNdc") + " C " + cla.listPoutrelle[2].TypePoutrelle.Nom, tableauPoutre, imagePoutrelleC));
			}

			if (cla.listPoutrelle[3] != null)
			{
				Bitmap imagePoutrelleD = getImagePoutrelle(cla.listPoutrelle[3]);
				Table tableauPoutre = creerTableauPoutre("D", cla.listPoutrelle[3], cla.poutres[3]);
				listeTableauImagePoutrelle.Add(new TableauImagePoutrelle("TableauxPoutres", fb.GetString("PoutrelleNdc") + " D " + cla.listPoutrelle[3].TypePoutrelle.Nom, tableauPoutre, imagePoutrelleD));
			}

			// The list is handed over only after all four slots are processed. The form is closed
			// right after, so every drawing happens while it is open.
			addListeTableauImagePoutrelle(listeTableauImagePoutrelle);
			fmDessinPoutrelle.Close();

			// Every slot's bookmarks receive the name of cla.typePoutrelle, not the TypePoutrelle
			// of the slot's own joist.
			string nomTypePoutrellePrincipale = cla.typePoutrelle.Nom;
			if (cla.listPoutrelle[0] != null)
			{
				majSignetsCLA_Poutrelle("A", nomTypePoutrellePrincipale, cla.listPoutrelle[0]);
			}

			if (cla.listPoutrelle[1] != null)
			{
				majSignetsCLA_Poutrelle("B", nomTypePoutrellePrincipale, cla.listPoutrelle[1]);
			}

			if (cla.listPoutrelle[2] != null)
			{
				majSignetsCLA_Poutrelle("C", nomTypePoutrellePrincipale, cla.listPoutrelle[2]);
			}

			if (cla.listPoutrelle[3] != null)
			{
				majSignetsCLA_Poutrelle("D", nomTypePoutrellePrincipale, cla.listPoutrelle[3]);
			}

			// Tower values come only from cla.tourMax.
			Tour maTour = cla.tourMax;
			ecrire_signet("TypeTour2", cla.typeTour.Nom);
			// PoidsPT formats the numeric Red with N0 and appends daN, while Ped writes the
			// preformatted StrRed.
			ecrire_signet("PoidsPT", maTour.Red.ToString("N0") + " daN");
			ecrire_signet("Ped", maTour.StrRed);
			ecrire_signet("Prd", maTour.StrRrd);
			ecrire_signet("PrCPed", maTour.StrPrcRrd);
			ecrireSignetVerif("VerifPed", maTour.VerifRrd);

			// When the global check passes, a fixed OK text is written. Otherwise the failing
			// items are listed in the KO template.
			if (cla.GlobalVerif)
			{
				ecrire_signet("Conclusion", fb.GetString("ConclusionNdC_OK"), true);
			}
			else
			{
				// Failures accumulate in A, B, C, D, then tower order. For example, if A and the
				// tower fail, the result is the ConclusionNdC_P text + " A, " + the
				// ConclusionNdC_T text. If GlobalVerif is false but none of these five checks
				// fails, the string stays empty.
				string strDefaut = "";
				if (cla.listPoutrelle[0] != null && !cla.listPoutrelle[0].Verif)
				{
					strDefaut = strDefaut + fb.GetString("ConclusionNdC_P") + " A";
				}

				if (cla.listPoutrelle[1] != null && !cla.listPoutrelle[1].Verif)
				{
					// A comma separator is added only when an earlier failure is already in the
					// string, so the list never starts with ", ".
					strDefaut = strDefaut + (strDefaut.Length > 0 ? ", " : "") + fb.GetString("ConclusionNdC_P") + " B";
				}

				if (cla.listPoutrelle[2] != null && !cla.listPoutrelle[2].Verif)
				{
					strDefaut = strDefaut + (strDefaut.Length > 0 ? ", " : "") + fb.GetString("ConclusionNdC_P") + " C";
				}

				if (cla.listPoutrelle[3] != null && !cla.listPoutrelle[3].Verif)
				{
					strDefaut = strDefaut + (strDefaut.Length > 0 ? ", " : "") + fb.GetString("ConclusionNdC_P") + " D";
				}

				if (!maTour.VerifRrd)
				{
					strDefaut = strDefaut + (strDefaut.Length > 0 ? ", " : "") + fb.GetString("ConclusionNdC_T");
				}

				// strDefaut fills the {0} placeholder of the SF_ConclusionNdC_KO text.
				string strTemp = string.Format(fb.GetString("SF_ConclusionNdC_KO"), strDefaut);
				ecrire_signet("Conclusion", strTemp);
			}
		}

		/// <summary>
		/// Builds the multi-line text for InfoPoutres from every enabled beam in cla.poutres. It
		/// walks the whole array rather than four fixed slots, and returns an empty string when no
		/// beam is enabled.
		/// </summary>
		private string getInfosPoutres()
		{
			StringBuilder sb = new StringBuilder();

			for (int i = 0; i < cla.poutres.Length; i++)
			{
				Poutre p = cla.poutres[i];
				// Disabled beams are skipped entirely. Each enabled one adds a title line, four
				// indented value lines and a blank line.
				if (p.enable)
				{
					sb.AppendLine(fb.GetString("Poutre") + " " + p.Nom + " :");
					// N2 always prints two decimals, e.g. a length of 250 gives "250.00 cm", with
					// separators from the current culture.
					sb.AppendLine("  " + fb.GetString("Longueur") + " = " + p.Longueur.ToString("N2") + " cm");
					sb.AppendLine("  " + fb.GetString("Largeur") + " = " + p.Largeur.ToString("N2") + " cm");
					sb.AppendLine("  " + fb.GetString("Hauteur") + " = " + p.Hauteur.ToString("N2") + " cm  ");
					sb.AppendLine("  " + fb.GetString("Poids") + " = " + p.StrPoids);
					sb.AppendLine();
				}
			}

			return sb.ToString();
		}

		/// <summary>
		/// Draws one joist on the shared canvas and captures it right away, so the next slot's
		/// drawing happens only after this capture.
		/// </summary>
		private Bitmap getImagePoutrelle(Poutrelle maPoutrelle)
		{
			dessinPoutrelle.dessiner(maPoutrelle, true);
			return dessinPoutrelle.GetBitmapCanva();
		}

		/// <summary>
		/// Builds a bordered Open XML table for one slot. Two shaded title rows span four columns.
		/// A shaded header row is followed by five result rows, each giving the effect, the
		/// resistance, a right-aligned percentage and a coloured verdict. Every row except the
		/// deflection row reuses the same four-cell layout.
		/// </summary>
		private Table creerTableauPoutre(string nomPoutre, Poutrelle poutrelle, Poutre poutre)
		{
			// Début
			Table myTable = new Table();
			TableProperties myTableProperties = new TableProperties();
			TableBorders myTableBorders = new TableBorders();
			myTableBorders.AppendChild(new TopBorder { Val = BorderValues.Single });
			myTableBorders.AppendChild(new BottomBorder { Val = BorderValues.Single });
			myTableBorders.AppendChild(new RightBorder { Val = BorderValues.Single });
			myTableBorders.AppendChild(new LeftBorder { Val = BorderValues.Single });
			myTableBorders.AppendChild(new InsideHorizontalBorder { Val = BorderValues.Single });
			myTableBorders.AppendChild(new InsideVerticalBorder { Val = BorderValues.Single });
			myTableProperties.AppendChild(myTableBorders);
			// Widths in Dxa are twentieths of a point: 8480 gives 424 pt for the table, and the
			// 815 indent gives 40.75 pt.
			myTableProperties.AppendChild(new TableWidth { Width = "8480", Type = TableWidthUnitValues.Dxa });
			myTableProperties.Append(new TableIndentation { Width = 815, Type = TableWidthUnitValues.Dxa });
			myTable.AppendChild(myTableProperties);

			// Ligne 3
			TableRow tableRow3 = new TableRow();

			// A - cellule n°1
			TableCell cell3 = new TableCell();
			// GridSpan 4 makes this cell cover the four columns defined by the result rows below.
			cell3.Append(new TableCellProperties(new GridSpan() { Val = 4 }));
			// FFE599 shading marks the title and header rows. The result rows have no shading.
			cell3.Append(new TableCellProperties(new Shading() { Val = ShadingPatternValues.Clear, Color = "auto", Fill = "FFE599" }));
			Paragraph p3 = cell3.AppendChild(new Paragraph());
			p3.AppendChild(new ParagraphProperties(
				new Justification() { Val = JustificationValues.Left },
				new Indentation() { Left = "0", FirstLine = "0" }
			));
			p3.AppendChild(new Run(
					new RunProperties(
						new Bold() { Val = OnOffValue.FromBoolean(true) }
					),
					new RunProperties(
						new RunFonts() { Ascii = "Calibri(Corps)" }
					)
				))
				.AppendChild(new Text(fb.GetString("PoutreNdc") + " " + nomPoutre + "      " + fb.GetString("Poids") + " = " + poutre.StrPoids));
			tableRow3.Append(cell3);
			myTable.AppendChild(tableRow3);

			// Ligne 4
			TableRow tableRow4 = new TableRow();

			// B - cellule n°1
			TableCell cell4 = new TableCell();
			cell4.Append(new TableCellProperties(new GridSpan() { Val = 4 }));
			cell4.Append(new TableCellProperties(new Shading() { Val = ShadingPatternValues.Clear, Color = "auto", Fill = "FFE599" }));
			Paragraph p4 = cell4.AppendChild(new Paragraph());
			p4.AppendChild(new Run(
					new RunProperties(
						new Bold()
					),
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					)
				))
				.AppendChild(new Text(fb.GetString("PoutrelleNdc") + " « " + cla.typePoutrelle.Nom + " »      " + fb.GetString("Charge") + " : qS = " + poutre.Poids.ToString() + " / 2 = " + poutrelle.StrQ));
			tableRow4.Append(cell4);
			myTable.AppendChild(tableRow4);

			// Ligne 5
			TableRow tableRow5 = new TableRow();

			// Ligne 5 Partie 1
			// B - cellule n°2
			TableCell cell5 = new TableCell();
			// Pct widths are in fiftieths of a percent: 1675, 1150, 1350 and 825 give 33.5, 23, 27
			// and 16.5 percent, adding up to 5000, which is 100 percent. Only this header row sets
			// cell widths.
			cell5.Append(new TableCellProperties(new TableCellWidth() { Type = TableWidthUnitValues.Pct, Width = "1675" }));
			cell5.Append(new TableCellProperties(new Shading() { Val = ShadingPatternValues.Clear, Color = "auto", Fill = "FFE599" }));
			Paragraph p5 = cell5.AppendChild(new Paragraph());
			p5.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					)
				))
				.AppendChild(new Text(fb.GetString("SollicitationCalculMax")));
			tableRow5.Append(cell5);

			// B - cellule n°3
			TableCell cell7 = new TableCell();
			cell7.Append(new TableCellProperties(new TableCellWidth() { Type = TableWidthUnitValues.Pct, Width = "1150" }));
			cell7.Append(new TableCellProperties(new Shading() { Val = ShadingPatternValues.Clear, Color = "auto", Fill = "FFE599" }));
			Paragraph p7 = cell7.AppendChild(new Paragraph());
			p7.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					)
				))
				.AppendChild(new Text(fb.GetString("LimiteAdmissible")));
			tableRow5.Append(cell7);

			// B - cellule n°5
			TableCell cell8 = new TableCell();
			cell8.Append(new TableCellProperties(new TableCellWidth() { Type = TableWidthUnitValues.Pct, Width = "1350" }));
			cell8.Append(new TableCellProperties(new Shading() { Val = ShadingPatternValues.Clear, Color = "auto", Fill = "FFE599" }));
			Paragraph p8 = cell8.AppendChild(new Paragraph());
			p8.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					)
				))
				.AppendChild(new Text(fb.GetString("TauxTravailMax")));
			tableRow5.Append(cell8);

			// B - cellule n°8
			TableCell cell9 = new TableCell();
			cell9.Append(new TableCellProperties(new TableCellWidth() { Type = TableWidthUnitValues.Pct, Width = "825" }));
			cell9.Append(new TableCellProperties(new Shading() { Val = ShadingPatternValues.Clear, Color = "auto", Fill = "FFE599" }));
			Paragraph p9 = cell9.AppendChild(new Paragraph());
			p9.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					)
				))
				.AppendChild(new Text(fb.GetString("Verification")));
			tableRow5.Append(cell9);

			myTable.AppendChild(tableRow5);

			// Ligne 6
			TableRow tableRow6 = new TableRow();
			// B - cellule n°1
			TableCell cell10 = new TableCell();
			Paragraph p10 = cell10.AppendChild(new Paragraph());
			p10.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					)
				))
				.AppendChild(new Text("M"));
			p10.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					),
					new RunProperties(
						new VerticalTextAlignment() { Val = VerticalPositionValues.Subscript }
					))
				);
			// SpaceProcessingModeValues.Preserve keeps the trailing space after the subscript
			// label, so the label does not touch the following "= value" run.
			p10
				.AppendChild(new Run(
					new Text("Ed ") {
						Space = SpaceProcessingModeValues.Preserve
					})
				);
			p10.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					),
					new Text("= " + poutrelle.StrMed)));
			tableRow6.Append(cell10);

			// B - cellule n°2
			TableCell cell11 = new TableCell();
			Paragraph p11 = cell11.AppendChild(new Paragraph());
			p11.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					)
				))
				.AppendChild(new Text("M"));
			p11.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					),
					new RunProperties(
						new VerticalTextAlignment() { Val = VerticalPositionValues.Subscript }
					))
				);
			p11
				.AppendChild(new Run(
					new Text("Rd ") {
						Space = SpaceProcessingModeValues.Preserve
					})
				);
			p11.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					),
					new Text("= " + poutrelle.StrMrd)));
			tableRow6.Append(cell11);

			// B - cellule n°3
			TableCell cell12 = new TableCell();
			// The percentage column is right-aligned so the figures line up.
			Paragraph p12 = new Paragraph(new ParagraphProperties(new Justification() { Val = JustificationValues.Right }));
			cell12.AppendChild(p12).AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					),
					new Text(poutrelle.StrPrcMrd)));
			tableRow6.Append(cell12);

			// B - cellule n°4
			TableCell cell13 = new TableCell();
			Paragraph p13 = cell13.AppendChild(new Paragraph());

			Run run13 = null;
			// The verdict text and colour depend on the check: 008000 with STR_VERIF_OK when it
			// passes, AF0000 with STR_VERIF_KO when it fails.
			if (poutrelle.VerifMrd)
			{
				run13 = p13.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" },
						new Color() { Val = "008000" }
					),
					new Text(STR_VERIF_OK)));
			}
			else
			{
				run13 = p13.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" },
						new Color() { Val = "AF0000" }
					),
					new Text(STR_VERIF_KO)));
			}
			tableRow6.Append(cell13);

			// The moment row is done. The shear and support rows below repeat the same layout with
			// the Ved/Vrd and Red/Rrd values and their checks.
			myTable.AppendChild(tableRow6);

			// Ligne 7
			TableRow tableRow7 = new TableRow();
			// B - cellule n°1
			TableCell cell14 = new TableCell();
			Paragraph p14 = cell14.AppendChild(new Paragraph());
			p14.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					)
				))
				.AppendChild(new Text("V"));
			p14.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					),
					new RunProperties(
						new VerticalTextAlignment() { Val = VerticalPositionValues.Subscript }
					))
				);
			p14
				.AppendChild(new Run(
					new Text("Ed ") {
						Space = SpaceProcessingModeValues.Preserve
					})
				);
			p14.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					),
					new Text("= " + poutrelle.StrVed)));
			tableRow7.Append(cell14);

			// B - cellule n°2
			TableCell cell15 = new TableCell();
			Paragraph p15 = cell15.AppendChild(new Paragraph());
			p15.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					)
				))
				.AppendChild(new Text("V"));
			p15.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					),
					new RunProperties(
						new VerticalTextAlignment() { Val = VerticalPositionValues.Subscript }
					))
				);
			p15
				.AppendChild(new Run(
					new Text("Rd ") {
						Space = SpaceProcessingModeValues.Preserve
					})
				);
			p15.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					),
					new Text("= " + poutrelle.StrVrd)));
			tableRow7.Append(cell15);

			// B - cellule n°3
			TableCell cell16 = new TableCell();
			Paragraph p16 = new Paragraph(new ParagraphProperties(new Justification() { Val = JustificationValues.Right }));
			cell16.AppendChild(p16).AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					),
					new Text(poutrelle.StrPrcVrd)));
			tableRow7.Append(cell16);

			// B - cellule n°4
			TableCell cell17 = new TableCell();
			Paragraph p17 = cell17.AppendChild(new Paragraph());

			Run run17 = null;
			if (poutrelle.VerifVrd)
			{
				run17 = p17.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" },
						new Color() { Val = "008000" }
					),
					new Text(STR_VERIF_OK)));
			}
			else
			{
				run17 = p17.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" },
						new Color() { Val = "AF0000" }
					),
					new Text(STR_VERIF_KO)));
			}
			tableRow7.Append(cell17);
			myTable.AppendChild(tableRow7);

			// Ligne 8
			TableRow tableRow8 = new TableRow();

			// B - cellule n°1
			TableCell cell18 = new TableCell();
			Paragraph p18 = cell18.AppendChild(new Paragraph());
			p18.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					)
				))
				.AppendChild(new Text("R"));
			p18.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					),
					new RunProperties(
						new VerticalTextAlignment() { Val = VerticalPositionValues.Subscript }
					))
				);
			p18
				.AppendChild(new Run(
					new Text("Ed ") {
						Space = SpaceProcessingModeValues.Preserve
					}
				));
			p18.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					),
					new Text("= " + poutrelle.StrRed)));
			tableRow8.Append(cell18);

			// B - cellule n°2
			TableCell cell19 = new TableCell();
			Paragraph p19 = cell19.AppendChild(new Paragraph());
			p19.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					)
				))
				.AppendChild(new Text("R"));
			p19.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					),
					new RunProperties(
						new VerticalTextAlignment() { Val = VerticalPositionValues.Subscript }
					))
				);
			p19
				.AppendChild(new Run(
					new Text("Rd ") {
						Space = SpaceProcessingModeValues.Preserve
					})
				);
			p19.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					),
					new Text("= " + poutrelle.StrRrd)));
			tableRow8.Append(cell19);

			// B - cellule n°3
			TableCell cell20 = new TableCell();
			Paragraph p20 = new Paragraph(new ParagraphProperties(new Justification() { Val = JustificationValues.Right }));
			cell20.AppendChild(p20).AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					),
					new Text(poutrelle.StrPrcRrd)));
			tableRow8.Append(cell20);

			// B - cellule n°4
			TableCell cell21 = new TableCell();
			Paragraph p21 = cell21.AppendChild(new Paragraph());
			Run run21 = null;
			if (poutrelle.VerifRrd)
			{
				run21 = p21.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" },
						new Color() { Val = "008000" }
					),
					new Text(STR_VERIF_OK)));
			}
			else
			{
				run21 = p21.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" },
						new Color() { Val = "AF0000" }
					),
					new Text(STR_VERIF_KO)));
			}
			tableRow8.Append(cell21);

			myTable.AppendChild(tableRow8);

			// Ligne 9
			TableRow tableRow9 = new TableRow();
			// B - cellule n°1
			TableCell cell22 = new TableCell();
			// This support row shows StrRed, StrRrd, StrPrcRrd and VerifRrd, the same properties
			// as the row built just above it.
			Paragraph p22 = cell22.AppendChild(new Paragraph());
			p22.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					)
				))
				.AppendChild(new Text("R"));
			p22.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					),
					new RunProperties(
						new VerticalTextAlignment() { Val = VerticalPositionValues.Subscript }
					))
				);
			p22
				.AppendChild(new Run(
					new Text("Ed ") {
						Space = SpaceProcessingModeValues.Preserve
					})
				);
			p22.AppendChild(new Run(
					new RunProperties(
											new RunFonts() { Ascii = "Calibri (Corps)" }
					),
					new Text("= " + poutrelle.StrRed)));
			tableRow9.Append(cell22);

			// B - cellule n°2
			TableCell cell23 = new TableCell();
			Paragraph p23 = cell23.AppendChild(new Paragraph());
			p23.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					)
				))
				.AppendChild(new Text("R"));
			p23.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					),
					new RunProperties(
						new VerticalTextAlignment() { Val = VerticalPositionValues.Subscript }
					))
				);
			p23
				.AppendChild(new Run(
					new Text("Rd ") {
						Space = SpaceProcessingModeValues.Preserve
					})
				);
			p23.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					),
					new Text("= " + poutrelle.StrRrd)));
			tableRow9.Append(cell23);

			// B - cellule n°3
			TableCell cell24 = new TableCell();
			Paragraph p24 = new Paragraph(new ParagraphProperties(new Justification() { Val = JustificationValues.Right }));
			cell24.AppendChild(p24).AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					),
					new Text(poutrelle.StrPrcRrd)));
			tableRow9.Append(cell24);

			// B - cellule n°4
			TableCell cell25 = new TableCell();
			Paragraph p25 = cell25.AppendChild(new Paragraph());
			Run run25 = null;
			if (poutrelle.VerifRrd)
			{
				run25 = p25.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" },
						new Color() { Val = "008000" }
						),
					new Text(STR_VERIF_OK)));
			}
			else
			{
				run25 = p25.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" },
						new Color() { Val = "AF0000" }
					),
					new Text(STR_VERIF_KO)));
			}
			tableRow9.Append(cell25);

			myTable.AppendChild(tableRow9);

			// Ligne 10
			TableRow tableRow10 = new TableRow();
			// B - cellule n°1
			TableCell cell26 = new TableCell();
			Paragraph p26 = cell26.AppendChild(new Paragraph());
			p26.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					)
				))
				.AppendChild(new Text("d"));
			p26.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					),
					new RunProperties(
						new VerticalTextAlignment() { Val = VerticalPositionValues.Subscript }
					))
				);
			p26
				.AppendChild(new Run(
					new Text("max ") {
						Space = SpaceProcessingModeValues.Preserve
					})
				);
			p26.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					),
					new Text("= " + poutrelle.StrF)));
			tableRow10.Append(cell26);

			// B - cellule n°2
			TableCell cell27 = new TableCell();
			Paragraph p27 = cell27.AppendChild(new Paragraph());
			// The deflection limit cell prints the literal label "L / 300" before StrFLA, with no
			// subscript runs, unlike the other resistance cells.
			p27.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					),
					new Text("L / 300 = " + poutrelle.StrFLA)));
			tableRow10.Append(cell27);

			// B - cellule n°3
			TableCell cell28 = new TableCell();
			Paragraph p28 = new Paragraph(new ParagraphProperties(new Justification() { Val = JustificationValues.Right }));
			cell28.AppendChild(p28).AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" }
					),
					new Text(poutrelle.StrPrcF)));
			tableRow10.Append(cell28);

			// B - cellule n°4
			TableCell cell29 = new TableCell();
			Paragraph p29 = cell29.AppendChild(new Paragraph());
			Run run29 = null;
			// The deflection verdict follows VerifF, while the percentage comes from StrPrcF.
			if (poutrelle.VerifF)
			{
				run29 = p29.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" },
						new Color() { Val = "008000" }
					),
					new Text(STR_VERIF_OK)));
			}
			else
			{
				run29 = p29.AppendChild(new Run(
					new RunProperties(
						new RunFonts() { Ascii = "Calibri (Corps)" },
						new Color() { Val = "AF0000" }
					),
					new Text(STR_VERIF_KO)));
			}
			tableRow10.Append(cell29);
			myTable.AppendChild(tableRow10);

			return myTable;
		}

		/// <summary>
		/// Writes one slot's bookmarks by suffixing each base name with the slot letter, e.g.
		/// "MedP" with "B" gives "MedPB". The template needs the full set of names for every letter
		/// that can be filled. Each value has a bookmark for effect, resistance, percentage and
		/// verdict, plus the weight and load.
		/// </summary>
		protected void majSignetsCLA_Poutrelle(string nomPoutrelle, string nomTypePoutrelle, Poutrelle p)
		{
			ecrire_signet("TypeP" + nomPoutrelle, nomTypePoutrelle);
			// poids() is formatted with N0 and daN, like the tower weight, rather than using a
			// preformatted string.
			ecrire_signet("PoidsP" + nomPoutrelle, p.poids().ToString("N0") + " daN");
			ecrire_signet("qP" + nomPoutrelle, p.StrQ);
			ecrire_signet("MedP" + nomPoutrelle, p.StrMed);
			ecrire_signet("MrdP" + nomPoutrelle, p.StrMrd);
			ecrire_signet("PrCMedP" + nomPoutrelle, p.StrPrcMrd);
			ecrireSignetVerif("VerifMedP" + nomPoutrelle, p.VerifMrd);
			ecrire_signet("VedP" + nomPoutrelle, p.StrVed);
			ecrire_signet("VrdP" + nomPoutrelle, p.StrVrd);
			ecrire_signet("PrCVedP" + nomPoutrelle, p.StrPrcVrd);
			ecrireSignetVerif("VerifVedP" + nomPoutrelle, p.VerifVrd);
			ecrire_signet("RedP" + nomPoutrelle, p.StrRed);
			ecrire_signet("RrdP" + nomPoutrelle, p.StrRrd);
			ecrire_signet("PrCRedP" + nomPoutrelle, p.StrPrcRrd);
			ecrireSignetVerif("VerifRedP" + nomPoutrelle, p.VerifRrd);
			ecrire_signet("FP" + nomPoutrelle, p.StrF);
			ecrire_signet("L300P" + nomPoutrelle, p.StrFLA);
			ecrire_signet("PrCFP" + nomPoutrelle, p.StrPrcF);
			ecrireSignetVerif("VerifFP" + nomPoutrelle, p.VerifF);
		}
	}
}
