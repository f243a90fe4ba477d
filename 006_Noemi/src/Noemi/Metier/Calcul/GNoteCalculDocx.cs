/*
 * Builds a Word calculation note by copying a template file and filling its bookmarks with content
 * registered beforehand. Callers first fill the dictionaries and lists through the Add... and
 * addListe... methods; creationNoteCalcul then opens the copy, maps bookmark names found in the
 * body, headers and footers, and writes text values, single tables, table lists,
 * TableauImagePoutrelle sections, shoring case tables and images in a fixed order. Every picture
 * is encoded as JPEG into a new image part of the main document part and referenced through its
 * relationship id by an inline drawing built in addImagePoutrelle or one of the AddImageToBody
 * overloads. Headings and "nothing to show" paragraphs take their text from the maRM resources.
 * After saving, the generated path is handed to ToolBox.openFile.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Resources;
using System.Reflection;

using System.Drawing;
using System.Drawing.Imaging;
using WP = DocumentFormat.OpenXml.Wordprocessing;
using Noemi.Utilitaires;
using A = DocumentFormat.OpenXml.Drawing;
using DW = DocumentFormat.OpenXml.Drawing.Wordprocessing;
using PIC = DocumentFormat.OpenXml.Drawing.Pictures;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Wordprocessing;
using Drawing = DocumentFormat.OpenXml.Wordprocessing.Drawing;
using Body = DocumentFormat.OpenXml.Wordprocessing.Body;
using Table = DocumentFormat.OpenXml.Wordprocessing.Table;
using Color = DocumentFormat.OpenXml.Wordprocessing.Color;
using System.IO;
using DocumentFormat.OpenXml.Packaging;

namespace Noemi.Metier.Calcul
{
    /// <summary>
    /// Classe permettant de créer la note de calcul dans DOCX
    /// </summary>
    public class GNoteCalculDocx : IGNoteCalcul
    {
        /// <summary>
        /// Message à afficher dans la note de calcul pour les signets
        /// </summary>
        protected System.Resources.ResourceManager maRM;

        /// <summary>
        /// Dictionnaire contenant les signets et leurs valeurs
        /// </summary>
        protected IDictionary<string, string> dicoSignet;

        /// <summary>
        /// Dictionnaire contenant les signets booléens mettant en couleur la note
        /// </summary>
        protected IDictionary<string, bool> dicoSignetVerif;

        /// <summary>
        /// Dictionnaire contenant les signets affichés avec une couleur spécifique
        /// </summary>
        protected IDictionary<string, string> dicoSignetColor;

        /// <summary>
        /// Dictionnaire contenant les images dans les signets
        /// </summary>
        protected IDictionary<string, Bitmap> dicoSignetBitmap;

        /// <summary>
        /// Collection des paramètres d'image de la classe ImageParam
        /// </summary>
        protected IList<ImageParam> listSignetBitmapParam;

        /// <summary>
        /// Dictionnaire contenant les tableax dans les signets
        /// </summary>
        protected IDictionary<string, Table> dicoSignetTable;

        /// <summary>
        /// Dictionnaire contenant des listes de tableaux dans les signets
        /// </summary>
        protected IDictionary<string, List<Table>> dicoSignetListeTable;

        /// <summary>
        /// Dictionnaire contenant les images PP dans les signets
        /// </summary>
        protected IDictionary<string, Bitmap> dicoSignetBitmapPP;

        /// <summary>
        /// Dictionnaire contenant les images PS dans les signets
        /// </summary>
        protected IDictionary<string, Bitmap> dicoSignetBitmapPS;

        /// <summary>
        /// Dictionnaire contenant les images SF dans les signets
        /// </summary>
        protected IDictionary<string, Bitmap> dicoSignetBitmapSF;

        /// <summary>
        /// Dictionnaire contenant les Body
        /// </summary>
        protected IDictionary<string, DocumentFormat.OpenXml.Wordprocessing.Body> dicoBody;

        /// <summary>
        /// Liste de tableaux de poutrelles
        /// </summary>
        protected List<TableauImagePoutrelle> listeTableauImagePoutrelle;

        /// <summary>
        /// Liste de tableaux de poutrelles pour les SF
        /// </summary>
        protected List<TableauImagePoutrelle> listeTableauImagePoutrellePSF;

        /// <summary>
        /// Liste des images des poutrelles
        /// </summary>
        protected List<ImagePoutrelle> listeImagePoutrelle;

        /// <summary>
        /// Liste des tableaux pour les cas spécifiques d'étaiement
        /// sous poutrelle et SF
        /// </summary>
        protected List<TableauCasSpecifiqueEtaiement> listeTableauCasSpecifiqueEtai;

        /// <summary>
        /// Constructeur par défaut de la classe GNoteCalculeDocx
        /// </summary>
        public GNoteCalculDocx()
        {
            // Reads the Noemi.MesTraductions resources embedded in this assembly; GetString is
            // called with keys such as AucunElemSpecifique, PasDePSF or MaxMoment and resolves
            // them for the current UI culture.
            maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            // Every collection starts empty, so the generation loops in creationNoteCalcul simply
            // find nothing to write for content that was never registered.
            dicoSignet = new Dictionary<string, string>();
            dicoSignetVerif = new Dictionary<string, bool>();
            dicoSignetColor = new Dictionary<string, string>();
            dicoSignetBitmap = new Dictionary<string, Bitmap>();
            dicoSignetTable = new Dictionary<string, Table>();
            dicoSignetListeTable = new Dictionary<string, List<Table>>();
            dicoBody = new Dictionary<string, Body>();
            dicoSignetBitmapPP = new Dictionary<string, Bitmap>();
            dicoSignetBitmapPS = new Dictionary<string, Bitmap>();
            dicoSignetBitmapSF = new Dictionary<string, Bitmap>();
            listSignetBitmapParam = new List<ImageParam>();
           // The four lists created here are replaced wholesale by the addListe... setters, which
           // keep the caller's list object instead of adding items to these ones.
           listeTableauImagePoutrelle = new List<TableauImagePoutrelle>();
            listeTableauImagePoutrellePSF = new List<TableauImagePoutrelle>();
            this.listeImagePoutrelle = new List<ImagePoutrelle>();
            this.listeTableauCasSpecifiqueEtai = new List<TableauCasSpecifiqueEtaiement>();
        }

        /// <summary>
        /// Remplit le document docx avec le signet et valeur du signet
        /// </summary>
        /// <param name="pathNdcModele">Chemin du modèle docx </param>
        /// <param name="pathNdcDoc">Chemin du docx à créer</param>
        public void creationNoteCalcul(string pathNdcModele, string pathNdcDoc)
        {
            // The whole generation runs inside one try whose catch rethrows, so any failure
            // reaches the caller, and the copied file already written at pathNdcDoc is not
            // deleted.
            try
            {
                //Créée le document à partir du modèle
                System.IO.File.Copy(pathNdcModele, pathNdcDoc, true);

                // File.Copy overwrites an existing file at pathNdcDoc; the rest, including
                // ToolBox.openFile, runs only when the copy exists afterwards.
                if (System.IO.File.Exists(pathNdcDoc))
                {
                    //Ouvre le document
                    using (WordprocessingDocument wordprocessingDocument = WordprocessingDocument.Open(pathNdcDoc, true))
                    {
                        // Maps bookmark name to its BookmarkStart. The body is scanned first, then
                        // each header, then each footer, and the indexer assignment overwrites, so
                        // with a repeated name the last part scanned wins, e.g. a name present in
                        // both the body and a footer resolves to the footer's bookmark.
                        IDictionary<String, BookmarkStart> monBookmarkMap = new Dictionary<String, BookmarkStart>();
                        SdtBlock bookmark;

                        //Récupérer et stocker les signets du document
                        foreach (BookmarkStart item in wordprocessingDocument.MainDocumentPart.RootElement.Descendants<BookmarkStart>())
                        {
                            monBookmarkMap[item.Name] = item;
                        }

                        // Header and footer bookmarks are collected too, so content added through
                        // them lands inside the header or footer part that owns that
                        // BookmarkStart.
                        foreach (var headerPart in wordprocessingDocument.MainDocumentPart.HeaderParts)
                        {
                            foreach (BookmarkStart item in headerPart.RootElement.Descendants<BookmarkStart>())
                            {
                                monBookmarkMap[item.Name] = item;
                            }
                        }

                        foreach (var footerPart in wordprocessingDocument.MainDocumentPart.FooterParts)
                        {
                            foreach (BookmarkStart item in footerPart.RootElement.Descendants<BookmarkStart>())
                            {
                                monBookmarkMap[item.Name] = item;
                            }
                        }

                        //Pour tous les signets remplit l'espace avec les valeurs de signet
                        foreach (var pair in dicoSignet)
                        {
                            // Keys with no bookmark in the template are skipped silently; the same
                            // holds for every dictionary and list processed below.
                            if (monBookmarkMap.ContainsKey(pair.Key))
                            {                               
                                //Verifier que le signet n'est pas déjà présent
                                if (monBookmarkMap[pair.Key].PreviousSibling<Run>() != null)
                                {
                                    // PreviousSibling<Run>() looks for an earlier Run among the
                                    // bookmark's siblings. When one exists, the value is joined
                                    // onto that run's first Text, e.g. a run holding "L = " with
                                    // value "3.20 m" becomes "L = 3.20 m", and the run keeps its
                                    // own formatting because the verification and colour settings
                                    // are applied only in the other branch.
                                    Text texteFound = monBookmarkMap[pair.Key].PreviousSibling<Run>().GetFirstChild<Text>();
                                    if (texteFound != null)
                                    {
                                        texteFound.Text += pair.Value;
                                    }
                                    else
                                    {
                                        // A run with no Text child gets a new Text that holds the
                                        // value.
                                        monBookmarkMap[pair.Key].PreviousSibling<Run>().AppendChild(new Text(pair.Value));
                                    }
                                }
                                else
                                {
                                    // With no earlier Run, a new Run is appended at the end of the
                                    // bookmark's parent element, so the value follows whatever
                                    // that paragraph already contains rather than sitting exactly
                                    // at the bookmark.
                                    Run run = monBookmarkMap[pair.Key].Parent.AppendChild(new Run());
                                    
                                    //Si le signet fait partie de la liste des conditions de vérfications, on les affich de couleur
                                    if (dicoSignetVerif.ContainsKey(pair.Key))
                                    {
                                        // The flag registered through AddSignetVerif chooses
                                        // between two RGB hex colours, which are written into a
                                        // RunProperties placed in the run before the Text.
                                        RunProperties properties = new RunProperties();
                                        //Si la condition est vrai, texte en vert
                                        if (dicoSignetVerif[pair.Key])
                                        {
                                            properties.AppendChild(new Color() { Val = "008000" });
                                        }
                                        else
                                        {
                                            properties.AppendChild(new Color() { Val = "FF0000" });
                                        }
                                        run.AppendChild(properties);
                                    }

                                    //Si le signet fait partie de la liste spécifique de couleur,on l'affiche de la couleur associée
                                    if (dicoSignetColor.ContainsKey(pair.Key))
                                    {
                                        // The colour string from AddSignetColor is written
                                        // unchanged as the Color Val, so it is expected as a
                                        // six-digit hex RGB value like the two above.
                                        RunProperties propertiesColor = new RunProperties();
                                        propertiesColor.AppendChild(new Color() { Val = dicoSignetColor[pair.Key] });
                                        run.AppendChild(propertiesColor);
                                    }

                                    // The Text is appended last, after any run properties, because
                                    // in a run the properties element must come before the
                                    // content.
                                    run.AppendChild(new Text(pair.Value));
                                }
                            }
                        }

                        //Pour tous les signets Tables insère le tableau dans le document
                        foreach (var pair in dicoSignetTable)
                        {
                            if (monBookmarkMap.ContainsKey(pair.Key))
                            {
                                var body = wordprocessingDocument.MainDocumentPart;
                                // A Run is appended to the bookmark's parent first; in the insert
                                // branch the table is then placed right after that run as its
                                // sibling, within the same parent.
                                Run run = monBookmarkMap[pair.Key].Parent.AppendChild(new Run());

                                //Pour le premier cheatsheet, pour éviter un tableau de 2 mètres de long
                                if (pair.Key != "ListeCanNonVerif" || (pair.Key == "ListeCanNonVerif" && pair.Value.ChildElements.Count > 2))
                                {
                                    Paragraph para = new Paragraph();
                                    run.AppendChild(para);
                                    run.InsertAfterSelf(pair.Value);
                                }
                                else
                                {
                                    // Placeholder path: a paragraph aligned to Start holding the
                                    // AucunElemExclusVerif resource text goes into the run, and
                                    // the table itself is not inserted.
                                    run.Append(new Paragraph(new OpenXmlElement[]
                                        { new ParagraphProperties(new OpenXmlElement[]
                                          { new Justification(){Val=JustificationValues.Start} }),
                                            new Run(new Text(maRM.GetString("AucunElemExclusVerif")))
                                        }));
                                }

                            }
                        }

                        //Pour le tableau des éléments spécifiques
                        if (monBookmarkMap.ContainsKey("verifElementSpecifique"))
                        {
                            List<Table> lTab;
                            // The placeholder is written only when the list was registered and is
                            // empty; an unregistered key or a non-empty list is left to the
                            // generic list loop below.
                            if (dicoSignetListeTable.TryGetValue("verifElementSpecifique", out lTab) && lTab.Count == 0)
                            {
                                var body = wordprocessingDocument.MainDocumentPart;
                                Run run = new Run();
                                // The AucunElemSpecifique message is written with Arial set for
                                // ASCII, high ANSI and complex script text.
                                var borderTab = monBookmarkMap["verifElementSpecifique"].Parent.AppendChild(new Run());
                                borderTab.Append(new Paragraph(new OpenXmlElement[]
                                            { new ParagraphProperties(new OpenXmlElement[]
                                              { new Justification(){Val=JustificationValues.Start} }),
                                             new RunProperties(new OpenXmlElement[]
                                               { new RunFonts(){Ascii="arial", HighAnsi="arial", ComplexScript="arial"}}),
                                             new Text(maRM.GetString("AucunElemSpecifique"))
                                            }));
                                // Removing the key keeps the list loop below from also appending
                                // an empty run for it; the removal happens before that loop starts
                                // enumerating, so the enumeration is not disturbed.
                                dicoSignetListeTable.Remove("verifElementSpecifique");
                            }

                        }

                        //Pour tous les signets ListeTable insère la liste de tableaux dans le document
                        foreach (var pair in dicoSignetListeTable)
                        {
                            if (monBookmarkMap.ContainsKey(pair.Key))
                            {
                                var body = wordprocessingDocument.MainDocumentPart;
                                // One Run per bookmark collects all tables of the list in order,
                                // each followed by an empty Paragraph that separates it from the
                                // next; an empty list leaves only the empty run.
                                Run run = monBookmarkMap[pair.Key].Parent.AppendChild(new Run());
                                foreach (var tab in pair.Value)
                                {
                                    run.Append(tab);
                                    Paragraph para = new Paragraph();
                                    run.AppendChild(para);
                                }
                            }
                        }

                        //Pour tous les signets Images insère l'image dans le tableau
                        foreach (ImagePoutrelle monImage in listeImagePoutrelle)
                        {
                            // Each image gets its own stream, and the finally disposes it even
                            // when the bookmark is missing or encoding throws.
                            MemoryStream stream = new MemoryStream();
                            try
                            {
                                // getSignet names the bookmark that receives this image; entries
                                // without a matching bookmark are skipped.
                                if (monBookmarkMap.ContainsKey(monImage.getSignet()))
                                {
                                    var body = wordprocessingDocument.MainDocumentPart;
                                    Run run = monBookmarkMap[monImage.getSignet()].Parent.AppendChild(new Run());

                                    Bitmap bm = monImage.getImage();
                                    // The Bitmap is encoded as JPEG whatever its source format, to
                                    // match the Jpeg image part type; the stream is rewound
                                    // because Save leaves the position at the end and FeedData
                                    // reads from the current position.
                                    bm.Save(stream, System.Drawing.Imaging.ImageFormat.Jpeg);
                                    stream.Seek(0, SeekOrigin.Begin);
                                    // Each image gets a new image part in the main part, and
                                    // GetIdOfPart returns the relationship id that the Blip's
                                    // Embed attribute uses to point at it.
                                    ImagePart imagePart = body.AddImagePart(ImagePartType.Jpeg);
                                    imagePart.FeedData(stream);

                                    // The Bitmap itself is passed along because addImagePoutrelle
                                    // sizes the picture from its pixel dimensions and resolution.
                                    addImagePoutrelle(bm, run, body.GetIdOfPart(imagePart));
                                }
                            }
                            finally
                            {
                                if (stream != null)
                                {
                                    stream.Dispose();
                                }
                            }
                        }

                        // These three builders run after the single images above; each appends to
                        // the end of its bookmark's parent, so content sharing a parent appears in
                        // the order of these calls.
                        addListeTable(wordprocessingDocument, monBookmarkMap);
                        this.addListeTablePSF(wordprocessingDocument, monBookmarkMap);
                        this.addListeTableCasSPecifiqueEtai(wordprocessingDocument, monBookmarkMap);
                        //Pour tous les signets Images insère l'image dans le tableau
                        foreach (var pair in dicoSignetBitmap)
                        {
                            if (monBookmarkMap.ContainsKey(pair.Key))
                            {
                                var body = wordprocessingDocument.MainDocumentPart;
                                using (MemoryStream stream = new MemoryStream())
                                {
                                    // Images registered with AddSignetBitmap(string, Bitmap) are
                                    // drawn at the fixed default size by the two-argument
                                    // AddImageToBody, whatever their pixel dimensions.
                                    pair.Value.Save(stream, System.Drawing.Imaging.ImageFormat.Jpeg);
                                    stream.Seek(0, SeekOrigin.Begin);
                                    ImagePart imagePart = body.AddImagePart(ImagePartType.Jpeg);
                                    imagePart.FeedData(stream);

                                    AddImageToBody(monBookmarkMap[pair.Key].Parent.AppendChild(new Run()), body.GetIdOfPart(imagePart));
                                }

                            }
                        }

                        //Pour tous les signets Images et param_image insère l'image dans le tableau
                        foreach (var img in listSignetBitmapParam)
                        {
                            // ImageParam entries are matched by their own Name, not by the key
                            // given to AddSignetBitmap, and several entries with one name are each
                            // appended in registration order.
                            if (monBookmarkMap.ContainsKey(img.Name))
                            {
                                var body = wordprocessingDocument.MainDocumentPart;
                                using (MemoryStream stream = new MemoryStream())
                                {
                                    img.bitmap.Save(stream, System.Drawing.Imaging.ImageFormat.Jpeg);
                                    stream.Seek(0, SeekOrigin.Begin);
                                    ImagePart imagePart = body.AddImagePart(ImagePartType.Jpeg);
                                    imagePart.FeedData(stream);

                                    // The three-argument overload takes the drawn size from the
                                    // ImageParam instead of the fixed default.
                                    AddImageToBody(monBookmarkMap[img.Name].Parent.AppendChild(new Run()), body.GetIdOfPart(imagePart), img);
                                }

                            }
                        }
                        // Save writes the changed parts back into the package before the using
                        // block disposes it, so the file is complete when its path is handed to
                        // ToolBox.openFile.
                        wordprocessingDocument.Save();
                    }
                    //Ouvrir la note de calcul
                    ToolBox.openFile(pathNdcDoc);
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
        /// Fills the VerifCasParticulierEtaiement bookmark from listeTableauCasSpecifiqueEtai: with
        /// no bookmark nothing happens, with an empty list one AucunElemSpecifique paragraph is
        /// written, otherwise each entry gets a Titre3 heading followed by its table, in list
        /// order.
        /// </summary>
        private void addListeTableCasSPecifiqueEtai(WordprocessingDocument wordDoc, IDictionary<String, BookmarkStart> monBookmarkMap)
        {
            if (monBookmarkMap.ContainsKey("VerifCasParticulierEtaiement"))
            {
                MainDocumentPart mainPart = wordDoc.MainDocumentPart;
                Run monRun = new Run();
                // All content of this section goes into one Run appended to the bookmark's parent.
                monRun = monBookmarkMap["VerifCasParticulierEtaiement"].Parent.AppendChild(new Run());

                if (this.listeTableauCasSpecifiqueEtai.Count == 0)
                {
                    monRun.Append(new Paragraph(new OpenXmlElement[]
                                            { new ParagraphProperties(new OpenXmlElement[]
                                              { new Justification(){Val=JustificationValues.Start} }),
                                             new Run(new Text(this.maRM.GetString("AucunElemSpecifique")))
                                            }));
                    return;
                }

                // Heading numbers start at 6.4.1 and rise per entry, e.g. entries with ids 12, 7
                // and 30 give "6.4.1 Etaiement (id 12)", "6.4.2 Etaiement (id 7)" and "6.4.3
                // Etaiement (id 30)".
                int i = 1;
                foreach (TableauCasSpecifiqueEtaiement val in listeTableauCasSpecifiqueEtai)
                {
                    // Titre3 is a paragraph style id expected in the template; the heading run
                    // also sets Spacing 0, so no extra character spacing is added.
                    monRun.Append(new Paragraph(new OpenXmlElement[]
                                            { new ParagraphProperties(new OpenXmlElement[]
                                              { new ParagraphStyleId(){Val="Titre3"} })
                                            , new Run(new OpenXmlElement[]
                                               {new Text("6.4." + i +" Etaiement (id "+ val.getId()+")")
                                                    ,new RunProperties(new OpenXmlElement[]
                                                        {new Spacing(){Val=0}})})
                    }));

                    Paragraph para = new Paragraph();

                    // The entry's table is wrapped in a Run inside a paragraph aligned to Start.
                    monRun.Append(new Paragraph(new OpenXmlElement[]
                                            { new ParagraphProperties(new OpenXmlElement[]
                                              { new Justification(){Val=JustificationValues.Start} })
                                              , new Run(val.getTable())
                    }));
                    i++;
                }
            }
    }

        /// <summary>
        /// Fills the PoutrellesSF bookmark from listeTableauImagePoutrellePSF: an empty list gives
        /// the PasDePSF message; otherwise each of the first four entries gets a Titre3 heading,
        /// its picture and its table.
        /// </summary>
        private void addListeTablePSF(WordprocessingDocument wordDoc, IDictionary<String, BookmarkStart> monBookmarkMap)
        {
            if (monBookmarkMap.ContainsKey("PoutrellesSF"))
            {
                MainDocumentPart mainPart = wordDoc.MainDocumentPart;
                Run monRun = new Run();
                monRun = monBookmarkMap["PoutrellesSF"].Parent.AppendChild(new Run());

                if (this.listeTableauImagePoutrellePSF.Count == 0)
                {
                    monRun.Append(new Paragraph(new OpenXmlElement[]
                                            { new ParagraphProperties(new OpenXmlElement[]
                                              { new Justification(){Val=JustificationValues.Start} }),
                                             new Run(new Text(this.maRM.GetString("PasDePSF")))
                                            }));
                    return;
                }

                // List position sets the heading: index 0 is 5.4.1 with MaxMoment, 1 is 5.4.2 with
                // MaxTranchant, 2 is 5.4.3 with MaxDeformation and 3 is 5.4.4 with MaxReaction,
                // each directly followed by "(id " and the entry id, e.g. index 1 with id 9 gives
                // "5.4.2 " + resource text + "(id 9)". Entries past the fourth are not written.
                for (int i = 0; i < 4; i++)
                {
                    TableauImagePoutrelle tableau = listeTableauImagePoutrellePSF[i];
                    string nom = "";
                    if(i == 0)
                        nom = "5.4.1 " + maRM.GetString("MaxMoment")+ "(id "+ tableau.getId()+")";
                    else if (i==1)
                        nom = "5.4.2 " + maRM.GetString("MaxTranchant")+ "(id "+ tableau.getId()+")";
                    else if (i == 2)
                        nom = "5.4.3 " + maRM.GetString("MaxDeformation") + "(id "+ tableau.getId()+")";
                    else if (i == 3)
                        nom = "5.4.4 " + maRM.GetString("MaxReaction") + "(id "+ tableau.getId()+")";

                    monRun.Append(new Paragraph(new OpenXmlElement[]
                                            { new ParagraphProperties(new OpenXmlElement[]
                                              { new ParagraphStyleId(){Val="Titre3"} })
                                            , new Run(new Text(nom))
                    }));

                    // The picture is encoded into a new JPEG image part and drawn by
                    // addImagePoutrelle between the heading and the table; the stream is disposed
                    // once the part holds the data.
                    using (MemoryStream stream = new MemoryStream())
                    {
                        Bitmap bm = tableau.getImage();
                        bm.Save(stream, System.Drawing.Imaging.ImageFormat.Jpeg);
                        stream.Seek(0, SeekOrigin.Begin);
                        ImagePart imagePart = mainPart.AddImagePart(ImagePartType.Jpeg);
                        imagePart.FeedData(stream);

                        addImagePoutrelle(bm, monRun, mainPart.GetIdOfPart(imagePart));
                    }

                    // Tables in this section are centred, while the other sections align theirs to
                    // Start.
                    monRun.Append(new Paragraph(new OpenXmlElement[]
                                            { new ParagraphProperties(new OpenXmlElement[]
                                              { new Justification(){Val=JustificationValues.Center} })
                                              , new Run(tableau.getTable())
                    }));
                }
            }
        }

        /// <summary>
        /// Returns true when the template has at least one of the VerifCasParticulierPP,
        /// VerifCasParticulierPS or VerifCasParticulierPSF bookmarks; addListeTable uses it to
        /// decide whether the "no case" messages are written.
        /// </summary>
        private bool isNdcVerif(IDictionary<String, BookmarkStart> monBookmarkMap)
        {
            if (monBookmarkMap.ContainsKey("VerifCasParticulierPP")
                    || monBookmarkMap.ContainsKey("VerifCasParticulierPS")
                    || monBookmarkMap.ContainsKey("VerifCasParticulierPSF"))
                return true;

            return false;
        }

        /// <summary>
        /// Lays out listeTableauImagePoutrelle: each entry goes to the run of the bookmark named by
        /// its getSignet, as a numbered Titre2 heading, its picture and its table. When isNdcVerif
        /// is true, a section with no entries of its type first gets the AucunCasParticulier
        /// message.
        /// </summary>
        private void addListeTable(WordprocessingDocument wordDoc, IDictionary<String, BookmarkStart> monBookmarkMap)
        {
            // Each target run is appended to its bookmark's parent only when that bookmark exists;
            // otherwise it stays a detached Run, and anything appended to it never reaches the
            // document.
            Run runCasSpePP = new Run();
            if (monBookmarkMap.ContainsKey("VerifCasParticulierPP"))
                runCasSpePP = monBookmarkMap["VerifCasParticulierPP"].Parent.AppendChild(new Run());

            Run monRunPS = new Run();
            if (monBookmarkMap.ContainsKey("VerifCasParticulierPS"))
                monRunPS = monBookmarkMap["VerifCasParticulierPS"].Parent.AppendChild(new Run());

            Run monRunSF = new Run();
            if (monBookmarkMap.ContainsKey("VerifCasParticulierPSF"))
                monRunSF = monBookmarkMap["VerifCasParticulierPSF"].Parent.AppendChild(new Run());

            Run monRunResultat = new Run();
            if (monBookmarkMap.ContainsKey("TableauxPoutres"))
                monRunResultat = monBookmarkMap["TableauxPoutres"].Parent.AppendChild(new Run());

            // Emptiness is tested here by getTypePoutrelleTableau, while the loop below places
            // entries by getSignet, so the message and the entries are chosen through two
            // different properties of the same objects.
            if (isNdcVerif(monBookmarkMap))
            {
                if (listeTableauImagePoutrelle.Where(p => p.getTypePoutrelleTableau() == TypePoutrelleTableau.casPartPrimaire).Count() == 0)
                {
                    runCasSpePP.Append(new Paragraph(new OpenXmlElement[]
                                            { new ParagraphProperties(new OpenXmlElement[]
                                              { new Justification(){Val=JustificationValues.Start} }),
                                             new Run(new Text(this.maRM.GetString("AucunCasParticulier")))
                                            }));
                }
                if (listeTableauImagePoutrelle.Where(p => p.getTypePoutrelleTableau() ==  TypePoutrelleTableau.casPartSecondaire).Count() == 0)
                {
                    monRunPS.Append(new Paragraph(new OpenXmlElement[]
                                            { new ParagraphProperties(new OpenXmlElement[]
                                              { new Justification(){Val=JustificationValues.Start} }),
                                             new Run(new Text(this.maRM.GetString("AucunCasParticulier")))
                                            }));
                }
                if (listeTableauImagePoutrelle.Where(p => p.getTypePoutrelleTableau() == TypePoutrelleTableau.CasPartSousFilante).Count() == 0)
                {
                    monRunSF.Append(new Paragraph(new OpenXmlElement[]
                                            { new ParagraphProperties(new OpenXmlElement[]
                                              { new Justification(){Val=JustificationValues.Start} }),
                                             new Run(new Text(this.maRM.GetString("AucunCasParticulier")))
                                            }));
                }
            }

            // Separate counters number each section on its own, e.g. entries with signets PP, PP,
            // PS and TableauxPoutres in that order give headings 6.2.1, 6.2.2, 6.1.1 and 5.1.
            int nbPP = 0;
            int nbPS = 0;
            int nbSF = 0;
            int nbTableau = 0;
            foreach (TableauImagePoutrelle tableau in listeTableauImagePoutrelle)
            {
                string nomChapitre = "";
                MainDocumentPart mainPart = wordDoc.MainDocumentPart;
                // Default run for entries whose getSignet matches none of the four names; it is
                // never attached, so for such entries the heading, picture and table do not appear
                // in the document, though an image part is still added to the package.
                Run monRun = new Run();
                monRun.Append(new RunProperties(new OpenXmlElement[]
                                              { new Spacing(){Val=0} }));

                if (tableau.getSignet() == "VerifCasParticulierPP")
                {
                    monRun = runCasSpePP;
                    ++nbPP;
                    nomChapitre = "6.2." + nbPP + " " + maRM.GetString("PoutrellePrimaire") + " (id "+ tableau.getId()+")";
                }
                else if (tableau.getSignet() == "VerifCasParticulierPS")
                {
                    monRun = monRunPS;
                    ++nbPS;
                    nomChapitre = "6.1." + nbPS + " " + maRM.GetString("PoutrelleSecondaire") + " (id "+ tableau.getId()+")";
                }
                else if (tableau.getSignet() == "VerifCasParticulierPSF")
                {
                    monRun = monRunSF;
                    ++nbSF;
                    nomChapitre = "6.3." + nbSF + " " + maRM.GetString("PoutrelleSousFilante") + " (id "+ tableau.getId()+")";
                }
                // cas DES POUTRES
                else if (tableau.getSignet() == "TableauxPoutres")
                {
                    ++nbTableau;
                    monRun = monRunResultat;
                    // nomChapitre is still empty here, so the heading is "5." + counter + " " +
                    // nomPoutrelle, e.g. "5.3 P12" for the third such entry.
                    nomChapitre = nomChapitre + "5." + nbTableau + " " + tableau.nomPoutrelle;
                }

                // Headings use the template style id Titre2 with zero character spacing on the
                // text run.
                monRun.Append(new Paragraph(new OpenXmlElement[]
                                        { new ParagraphProperties(new OpenXmlElement[]
                                          { new ParagraphStyleId(){Val="Titre2"} })
                                        , new Run(new OpenXmlElement[]
                                           {new Text(nomChapitre)
                                                ,new RunProperties(new OpenXmlElement[]
                                                    {new Spacing(){Val=0}})})
                }));

                Paragraph para = new Paragraph();

                // The same JPEG image part steps as the other image paths; addImagePoutrelle sizes
                // the picture from the bitmap.
                using (MemoryStream stream = new MemoryStream())
                {
                    Bitmap bm = tableau.getImage();
                    bm.Save(stream, System.Drawing.Imaging.ImageFormat.Jpeg);
                    stream.Seek(0, SeekOrigin.Begin);
                    ImagePart imagePart = mainPart.AddImagePart(ImagePartType.Jpeg);
                    imagePart.FeedData(stream);

                    addImagePoutrelle(bm, monRun, mainPart.GetIdOfPart(imagePart));
                }

                // The table follows the picture in a paragraph aligned to Start, inside the same
                // run.
                monRun.Append(new Paragraph(new OpenXmlElement[]
                                        { new ParagraphProperties(new OpenXmlElement[]
                                          { new Justification(){Val=JustificationValues.Start} })
                                          , new Run(tableau.getTable())
                }));
            }
        }

        /// <summary>
        /// Makes sure styles.xml has a paragraph style with id Heading3. If it is absent, an
        /// existing Titre3 style is renamed to Heading3, named "Heading 3" and based on Heading2;
        /// without Titre3 a new style is built from scratch; when Heading3 already exists nothing
        /// changes. StyleDefinitionsPart is read directly, so the document must already have a
        /// styles part.
        /// </summary>
        private void creerStyleHeading3(WordprocessingDocument doc)
        {

            //handle styles.xml
            DocumentFormat.OpenXml.Packaging.StyleDefinitionsPart styleDefinitionsPart1 = doc.MainDocumentPart.StyleDefinitionsPart;
            Styles styles1 = styleDefinitionsPart1.Styles;

            //look for the style with the ID "Heading3"
            if (styles1.Elements<DocumentFormat.OpenXml.Wordprocessing.Style>().FirstOrDefault(s => s.StyleId == "Heading3") == null)//do once!
            {
                //pas de style heading3 on en créé 1
                DocumentFormat.OpenXml.Wordprocessing.Style titre3 = styles1.Elements<DocumentFormat.OpenXml.Wordprocessing.Style>().FirstOrDefault(s => s.StyleId == "Titre3");

                if (titre3 != null)
                {
                    titre3.StyleId = "Heading3";//On réutilise le style Titre3 existant en le renommant

                    var styleElementName = titre3.Elements<DocumentFormat.OpenXml.Wordprocessing.StyleName>().FirstOrDefault();//pack\styles\style\name
                    if (styleElementName != null)
                    {
                        styleElementName.Val = "Heading 3";//internal name for Heading3 is "Heading 3"--so we change it here!
                    }

                    var basedOn = titre3.Elements<BasedOn>().FirstOrDefault();
                    if (basedOn != null)
                    {
                        basedOn.Val = "Heading2";
                    }

                    // Saving the Styles root writes the changed styles part back into the package.
                    styleDefinitionsPart1.Styles.Save();
                }
                else
                {
                    // The new style is a non-custom paragraph style that inherits from Heading2,
                    // hands over to Normal for the next paragraph, and has outline level 2, which
                    // is zero-based in OOXML and so marks the third heading level.
                    DocumentFormat.OpenXml.Wordprocessing.Style newStyle = new DocumentFormat.OpenXml.Wordprocessing.Style() /*creer style heading3 a partir de 0*/{Type = StyleValues.Paragraph, StyleId = "Heading3", CustomStyle = false};
                    newStyle.Append(new StyleName() { Val = "Heading 3" });
                    newStyle.Append(new BasedOn()/*hérite des propriétés heading2*/ {Val = "Heading2" });
                    newStyle.Append(new NextParagraphStyle() { Val = "Normal" });
                    newStyle.Append(new StyleParagraphProperties(new OutlineLevel() {Val=2 }));
                    var styles = styleDefinitionsPart1.Styles;
                    styles.Append(newStyle);
                    styleDefinitionsPart1.Styles.Save();
                }
            }
        }

        /// <summary>
        /// Appends to the run a centred paragraph holding an inline picture that references the
        /// image part by relationshipId, sized at half the bitmap's natural size with its width
        /// capped.
        /// </summary>
        private static void addImagePoutrelle(Bitmap monImage, Run run, string relationshipId)
        {
            // Sizes are in EMU, 914400 per inch: pixels halved, then divided by dots per inch,
            // give inches at half size. Width/2 is an integer division done before the float
            // divide, e.g. 1200 px at 96 dpi gives 600 / 96 = 6.25 in = 5715000 EMU.
            long largeur = (long)(monImage.Width / 2 / monImage.HorizontalResolution * 914400F);
            long hauteur = (long)(monImage.Height / 2 / monImage.VerticalResolution * 914400F);
            // 5943600 EMU equals 6.5 inches, the widest the picture may be drawn.
            long largeurMax = 5943600L;

            //Limite la largeur de l'image en conservant ses proportions
            if (largeur > largeurMax)
            {
                // Scaling keeps the height-to-width ratio, e.g. 1600 by 900 px at 96 dpi gives
                // 7620000 by 4286250 EMU, ratio 0.5625, so the width becomes 5943600 and the
                // height 3343275. Only the width is capped; a tall narrow image keeps its full
                // height.
                decimal ratio = (decimal)hauteur * 1.0m / (decimal)largeur;
                largeur = largeurMax;
                hauteur = (long)(largeur * ratio);
            }

            // Define the reference of the image.
            var elementImage =
                 new Drawing(
                     new DW.Inline(
                         new DW.Extent()
                         {
                             Cx = largeur,
                             Cy = hauteur
                         },
                         new DW.EffectExtent()
                         {
                             LeftEdge = 0L,
                             TopEdge = 0L,
                             RightEdge = 0L,
                             BottomEdge = 0L
                         },
                         new DW.DocProperties()
                         {
                             Id = (UInt32Value)1U,
                             Name = "Picture 1"
                         },
                         new DW.NonVisualGraphicFrameDrawingProperties(
                             new A.GraphicFrameLocks() { NoChangeAspect = true }),
                         new A.Graphic(
                             new A.GraphicData(
                                 new PIC.Picture(
                                     new PIC.NonVisualPictureProperties(
                                         new PIC.NonVisualDrawingProperties()
                                         {
                                             Id = (UInt32Value)0U,
                                             Name = "New Bitmap Image.jpg"
                                         },
                                         new PIC.NonVisualPictureDrawingProperties()),
                                     new PIC.BlipFill(
                                         new A.Blip(
                                             new A.BlipExtensionList(
                                                 new A.BlipExtension()
                                                 {
                                                     Uri =
                                                        "{28A0092B-C50C-407E-A947-70E740481C1C}"
                                                 })
                                         )
                                         {
                                             // Embed links the Blip to the image part added by the
                                             // caller, so the id must come from GetIdOfPart on the
                                             // same main part.
                                             Embed = relationshipId,
                                             CompressionState =
                                             A.BlipCompressionValues.Print
                                         },
                                         new A.Stretch(
                                             new A.FillRectangle())),
                                     new PIC.ShapeProperties(
                                         new A.Transform2D(
                                             new A.Offset() { X = 0L, Y = 0L },
                                             new A.Extents()
                                             {
                                                Cx = largeur,
                                                Cy = hauteur
                                             }),
                                         new A.PresetGeometry(
                                             new A.AdjustValueList()
                                         )
                                         { Preset = A.ShapeTypeValues.Rectangle }))
                             )
                             { Uri = "http://schemas.openxmlformats.org/drawingml/2006/picture" })
                     )
                     {
                         // The picture is inline with no distance to surrounding text; the same
                         // width and height appear in both the Inline Extent and the shape's
                         // Transform2D so the frame and the drawn picture agree.
                         DistanceFromTop = (UInt32Value)0U,
                         DistanceFromBottom = (UInt32Value)0U,
                         DistanceFromLeft = (UInt32Value)0U,
                         DistanceFromRight = (UInt32Value)0U,
                         EditId = "50D07946"
                     })
                                ;

            // The picture sits in its own centred paragraph with single line spacing (240 with the
            // Auto rule) and no space before or after, nested in the given run.
            run.Append(new Paragraph(new OpenXmlElement[]
                                            {   new ParagraphProperties(new OpenXmlElement[]
                                                { new Justification(){ Val = new EnumValue<JustificationValues>( JustificationValues.Center) }}),
                                                new SpacingBetweenLines(){Line="240", LineRule=LineSpacingRuleValues.Auto, Before="0", After="0"},
                                              new Run(elementImage)
                                            }));
        }

        /// <summary>
        /// Appends an inline picture directly to the run, its extent taken from img.getWidthEchelle
        /// and img.getHeightEchelle cast to long, which drops any fraction; unlike
        /// addImagePoutrelle it adds no paragraph and no width cap.
        /// </summary>
        private static void AddImageToBody(WP.Run run, string relationshipId, ImageParam img)
        {
            var elementImage =
                 new Drawing(
                     new DW.Inline(
                         new DW.Extent()
                         {
                             Cx = (long) img.getWidthEchelle(),
                             Cy =(long)img.getHeightEchelle()
                         },
                         new DW.EffectExtent()
                         {
                             LeftEdge = 0L,
                             TopEdge = 0L,
                             RightEdge = 0L,
                             BottomEdge = 0L
                         },
                         new DW.DocProperties()
                         {
                             Id = (UInt32Value)1U,
                             Name = "Picture 1"
                         },
                         new DW.NonVisualGraphicFrameDrawingProperties(
                             new A.GraphicFrameLocks() { NoChangeAspect = true }),
                         new A.Graphic(
                             new A.GraphicData(
                                 new PIC.Picture(
                                     new PIC.NonVisualPictureProperties(
                                         new PIC.NonVisualDrawingProperties()
                                         {
                                             Id = (UInt32Value)0U,
                                             Name = "New Bitmap Image.jpg"
                                         },
                                         new PIC.NonVisualPictureDrawingProperties()),
                                     new PIC.BlipFill(
                                         new A.Blip(
                                             new A.BlipExtensionList(
                                                 new A.BlipExtension()
                                                 {
                                                     Uri =
                                                        "{28A0092B-C50C-407E-A947-70E740481C1C}"
                                                 })
                                         )
                                         {
                                             Embed = relationshipId,
                                             CompressionState =
                                             A.BlipCompressionValues.Print
                                         },
                                         new A.Stretch(
                                             new A.FillRectangle())),
                                     new PIC.ShapeProperties(
                                         new A.Transform2D(
                                             new A.Offset() { X = 0L, Y = 0L },
                                             new A.Extents()
                                             {
                                                 Cx = (long)img.getWidthEchelle(),
                                                 Cy=(long)img.getHeightEchelle()
                                             }),
                                         new A.PresetGeometry(
                                             new A.AdjustValueList()
                                         )
                                         { Preset = A.ShapeTypeValues.Rectangle }))
                             )
                             { Uri = "http://schemas.openxmlformats.org/drawingml/2006/picture" })
                     )
                     {
                         DistanceFromTop = (UInt32Value)0U,
                         DistanceFromBottom = (UInt32Value)0U,
                         DistanceFromLeft = (UInt32Value)0U,
                         DistanceFromRight = (UInt32Value)0U,
                         EditId = "50D07946"
                     })
                                    ;

            // Append the reference to body, the element should be in a Run.
            run.AppendChild(elementImage);
        }

        /// <summary>
        /// Appends an inline picture of a fixed 5960000 by 4168000 EMU, about 6.52 by 4.56 inches,
        /// to the run; with the Stretch fill, a bitmap of another aspect ratio is stretched to that
        /// box.
        /// </summary>
        private static void AddImageToBody(WP.Run run, string relationshipId)
        {
            // Define the reference of the image.
            var elementImage =
                 new Drawing(
                     new DW.Inline(
                         new DW.Extent()
                         {
                             Cx = 5960000L,
                             Cy = 4168000L
                         },
                         new DW.EffectExtent()
                         {
                             LeftEdge = 0L,
                             TopEdge = 0L,
                             RightEdge = 0L,
                             BottomEdge = 0L
                         },
                         new DW.DocProperties()
                         {
                             Id = (UInt32Value)1U,
                             Name = "Picture 1"
                         },
                         new DW.NonVisualGraphicFrameDrawingProperties(
                             new A.GraphicFrameLocks() { NoChangeAspect = true }),
                         new A.Graphic(
                             new A.GraphicData(
                                 new PIC.Picture(
                                     new PIC.NonVisualPictureProperties(
                                         new PIC.NonVisualDrawingProperties()
                                         {
                                             Id = (UInt32Value)0U,
                                             Name = "New Bitmap Image.jpg"
                                         },
                                         new PIC.NonVisualPictureDrawingProperties()),
                                     new PIC.BlipFill(
                                         new A.Blip(
                                             new A.BlipExtensionList(
                                                 new A.BlipExtension()
                                                 {
                                                     Uri =
                                                        "{28A0092B-C50C-407E-A947-70E740481C1C}"
                                                 })
                                         )
                                         {
                                             Embed = relationshipId,
                                             CompressionState =
                                             A.BlipCompressionValues.Print
                                         },
                                         new A.Stretch(
                                             new A.FillRectangle())),
                                     new PIC.ShapeProperties(
                                         new A.Transform2D(
                                             new A.Offset() { X = 0L, Y = 0L },
                                             new A.Extents()
                                             {
                                                 Cx = 5960000L,
                                                 Cy = 4168000L
                                             }),
                                         new A.PresetGeometry(
                                             new A.AdjustValueList()
                                         )
                                         { Preset = A.ShapeTypeValues.Rectangle }))
                             )
                             { Uri = "http://schemas.openxmlformats.org/drawingml/2006/picture" })
                     )
                     {
                         DistanceFromTop = (UInt32Value)0U,
                         DistanceFromBottom = (UInt32Value)0U,
                         DistanceFromLeft = (UInt32Value)0U,
                         DistanceFromRight = (UInt32Value)0U,
                         EditId = "50D07946"
                     })
                                ;

            // Append the reference to body, the element should be in a Run.
            run.AppendChild(elementImage);
        }

        /// <summary>
        /// Registers a text value for a bookmark. A null key throws ArgumentNullException, and a
        /// key already present is ignored, so the first value wins, e.g. AddSignet("L", "3") then
        /// AddSignet("L", "4") leaves "3".
        /// </summary>
        public void AddSignet(string key, string value)
        {
            if (key == null)
            {
                throw new ArgumentNullException("key");
            }
            if (key == null)
            {
                throw new ArgumentNullException("value");
            }
            if (!dicoSignet.ContainsKey(key))
            {
                dicoSignet.Add(key, value);
            }
        }

        /// <summary>
        /// Registers a value with a pass/fail flag; only the first flag per key counts. The text
        /// goes through AddSignet, so a key that already has text keeps it and only gains the flag,
        /// and the flag colours the text only when creationNoteCalcul writes it into a new run.
        /// </summary>
        public void AddSignetVerif(string key, string value, bool verif)
        {
            if (!dicoSignetVerif.ContainsKey(key))
            {
                this.AddSignet(key, value);
                dicoSignetVerif.Add(key, verif);
            }
        }

        /// <summary>
        /// Registers a value with a hex colour; only the first colour per key counts, and as in
        /// AddSignetVerif an earlier text for the key is kept by AddSignet.
        /// </summary>
        public void AddSignetColor(string key, string value, string colorHexa)
        {
            if (!dicoSignetColor.ContainsKey(key))
            {
                this.AddSignet(key, value);
                dicoSignetColor.Add(key, colorHexa);
            }
        }

        /// <summary>
        /// Stores a bitmap drawn later at the fixed default size; a null key or bitmap throws, and
        /// the first bitmap per key wins.
        /// </summary>
        public void AddSignetBitmap(string key, Bitmap bitmap)
        {
            if (key == null)
            {
                throw new ArgumentNullException("key");
            }
            if (bitmap == null)
            {
                throw new ArgumentNullException("value");
            }
            if (!dicoSignetBitmap.ContainsKey(key))
            {
                dicoSignetBitmap.Add(key, bitmap);
            }
        }

        /// <summary>
        /// Ajout des images des PP
        /// </summary>
        /// <param name="key">Signet</param>
        /// <param name="bitmap">Image</param>
        public void AddSignetBitMapPP(string key, Bitmap bitmap)
        {
            // Null key or bitmap throws; a repeated key keeps the bitmap stored first.
            if (key == null)
            {
                throw new ArgumentNullException("key");
            }
            if (bitmap == null)
            {
                throw new ArgumentNullException("value");
            }
            if (!this.dicoSignetBitmapPP.ContainsKey(key))
            {
                this.dicoSignetBitmapPP.Add(key, bitmap);
            }
        }

        /// <summary>
        /// Ajout des images des parmétres de l'imagePArram
        /// </summary>
        /// <param name="key"></param>
        /// <param name="img"></param>
        /// <exception cref="ArgumentNullException"></exception>
        public void AddSignetBitmap(string key, ImageParam img)
        {
            // The key is only checked for null and is not stored; placement uses img.Name, and
            // every call adds an entry, duplicates included.
            if (key == null)
            {
                throw new ArgumentNullException("key");
            }
            if (img == null)
            {
                throw new ArgumentNullException("value");
            }
            listSignetBitmapParam.Add(img);
        }

        /// <summary>
        /// Ajout des images des PS
        /// </summary>
        /// <param name="key">Signet</param>
        /// <param name="bitmap">Image</param>
        public void AddSignetBitMapPS(string key, Bitmap bitmap)
        {
            // Same rules as the PP variant: null arguments throw and the first bitmap per key is
            // kept.
            if (key == null)
            {
                throw new ArgumentNullException("key");
            }
            if (bitmap == null)
            {
                throw new ArgumentNullException("value");
            }
            if (!this.dicoSignetBitmapPS.ContainsKey(key))
            {
                this.dicoSignetBitmapPS.Add(key, bitmap);
            }
        }

        /// <summary>
        /// Ajout des images des SF
        /// </summary>
        /// <param name="key">Signet</param>
        /// <param name="bitmap">Image</param>
        public void AddSignetBitMapSF(string key, Bitmap bitmap)
        {
            // Same rules as the PP and PS variants, kept in a dictionary of its own.
            if (key == null)
            {
                throw new ArgumentNullException("key");
            }
            if (bitmap == null)
            {
                throw new ArgumentNullException("value");
            }
            if (!this.dicoSignetBitmapSF.ContainsKey(key))
            {
                this.dicoSignetBitmapSF.Add(key, bitmap);
            }
        }

        /// <summary>
        /// Stores a table inserted after a bookmark's content; null arguments throw and a repeated
        /// key keeps the first table. A ListeCanNonVerif table with no rows is replaced by a
        /// message at generation.
        /// </summary>
        public void AddSignetTab(string key, Table tab)
        {
            if (key == null)
            {
                throw new ArgumentNullException("key");
            }
            if (tab == null)
            {
                throw new ArgumentNullException("table");
            }
            if (!dicoSignetTable.ContainsKey(key))
            {
                dicoSignetTable.Add(key, tab);
            }
        }

        /// <summary>
        /// Stores a list of tables for one bookmark; null arguments throw and the first list per
        /// key wins. For verifElementSpecifique an empty list produces the AucunElemSpecifique
        /// message instead of tables.
        /// </summary>
        public void AddSignetListeTab(string key, List<Table> listeTab)
        {
            if (key == null)
            {
                throw new ArgumentNullException("key");
            }
            if (listeTab == null)
            {
                throw new ArgumentNullException("table");
            }
            if (!dicoSignetListeTable.ContainsKey(key))
            {
                dicoSignetListeTable.Add(key, listeTab);
            }
        }

        /// <summary>
        /// Stores a Body under a key; null arguments throw and a repeated key keeps the first Body.
        /// </summary>
        public void addSignetBody(string key, Body myBody)
        {
            if (key == null)
            {
                throw new ArgumentNullException("key");
            }
            if (myBody == null)
            {
                throw new ArgumentNullException("body");
            }
            if (!dicoBody.ContainsKey(key))
            {
                dicoBody.Add(key, myBody);
            }
        }

        /// <summary>
        /// Replaces the list read by addListeTable; the caller's list object is kept, not copied,
        /// so items the caller adds before creationNoteCalcul still appear.
        /// </summary>
        public void addListeTableauImagePoutrelle(List<TableauImagePoutrelle> listeTableImagePoutrelle)
        {
            this.listeTableauImagePoutrelle = listeTableImagePoutrelle;
        }

        /// <summary>
        /// Ajoute la liste des tableaux de poutrelles
        /// </summary>
        /// <param name="listeTableImagePoutrellePSF">Liste des tableaux de poutrelles</param>
        public void addListeTableauImagePoutrellePSF(List<TableauImagePoutrelle> listeTableImagePoutrellePSF)
        {
            // Kept by reference like the other setters; generation reads only its first four
            // entries, under the PoutrellesSF bookmark.
            this.listeTableauImagePoutrellePSF = listeTableImagePoutrellePSF;
        }

        /// <summary>
        /// Ajoute les images des poutrelles
        /// </summary>
        /// <param name="listeImagePoutrelle"></param>
        public void addListeImagePoutrelle(List<ImagePoutrelle> listeImagePoutrelle)
        {
            // Kept by reference; each entry is placed at the bookmark given by its getSignet and
            // sized by addImagePoutrelle.
            this.listeImagePoutrelle = listeImagePoutrelle;
        }

        /// <summary>
        /// Ajoute la liste des tableaux de cas spécifiques d'étaiement
        /// </summary>
        /// <param name="listeTableCasSpecifiqueEtai"></param>
        public void addListeTableauCasSpecifiqueEtai(List<TableauCasSpecifiqueEtaiement> listeTableCasSpecifiqueEtai)
        {
            // Kept by reference; its entries become the numbered 6.4.x sections under
            // VerifCasParticulierEtaiement.
            this.listeTableauCasSpecifiqueEtai = listeTableCasSpecifiqueEtai;
        }
    }
}
