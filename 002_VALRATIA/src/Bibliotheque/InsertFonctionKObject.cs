/*
 * Runs an interactive Revit tool that keeps asking for two snapped points and, from how the points
 * relate, queues parts to create and existing elements to delete. Execute loops until a pick is
 * cancelled. Each pass snaps both clicks, collects the family instances found at both, and
 * measures the offset along the axes given by the scu object of the FonctionK. It then picks one
 * case: diagonal, stacked posts, lc or guardrail parts, or deck and trapdoor. The name builders at
 * the end turn metre lengths into type names, while InsertPoteaux, clearGC and ShouldDeletePant
 * fill the queues. Each pass ends with one transaction that creates the queued parts, deletes the
 * queued elements and clears both lists.
 */
using Autodesk.Revit.DB;
using Noemi.Utilitaires.DAO;
using VALRATIA.Insertion;
using VALRATIA.Snap;
using System;
using System.Collections.Generic;
using VALRATIA.Bibliotheque;
using Autodesk.Revit.DB.Structure;
using Autodesk.Revit.DB.Electrical;
using Autodesk.Revit.DB.Mechanical;
using Autodesk.Revit.DB.Plumbing;
using Autodesk.Revit.UI;
using Autodesk.Revit.UI.Selection;
using System.Linq;
using System.Windows;
using System.Xml.Linq;
using System.Windows.Media.Media3D;
using ScaffRvtToRsa.Core;
using System.Text.RegularExpressions;

namespace VALRATIA.Bibliotheque
{
	public class InsertFonctionKObject : InsertObject
	{
        /// <summary>
        /// Its scu member supplies every axis distance, rotation angle and third corner used below;
        /// it is set once by the constructor.
        /// </summary>
        FonctionK fctK;
       
        public InsertFonctionKObject(InsertionExternalEvent evenementInsert, FonctionK fonctionK) : base(evenementInsert)
		{
			
			fctK = fonctionK;

		}

        
        /// <summary>
        /// Returns only when a pick is cancelled or an exception leaves the loop. Because the while
        /// sits inside the try, any error shown in the message box ends the whole pick session, not
        /// just one pass.
        /// </summary>
        public override void Execute(UIApplication app)
        {
            try
            {
              
                Document doc = app.ActiveUIDocument.Document;

                // Declared outside the loop, so the selection set after each insertion grows to
                // cover every part created during the session.
                List<ElementId> listSelection = new List<ElementId>();
                SnapUtils snapUtils = new SnapUtils(app.ActiveUIDocument.Document);

                // Both clicks snap only to "e_crab" points; the lists are passed by ref to
                // getSnap, so each pick has its own list.
                List<String> typeSnappes = new List<string> { "e_crab" };
                List<String> typeSnappes2 = new List<string> { "e_crab" };

                Reference r1 = null;
                Reference r2 = null;
                XYZ pSnap1 = null, pSnap2 = null;
                List<PartData> listPartData = new List<PartData>();
                List<Element> elementList = new List<Element>();

                // Declared outside the loop and reassigned by each branch, so the error box names
                // the last case reached, possibly one from an earlier pass.
                string typeMsg = "non identifiée";

                bool isElmFilter = false;
                try
                {

                    // Each pass handles one pair of clicks. The loop has no exit condition;
                    // PickObject raising OperationCanceledException when the user presses Escape
                    // is the normal way out, caught below.
                    while (true)
                    {
                     
                        isElmFilter = false;

                        
                        ElementVerouillerFilterSelection elementVerouillerFilterSelection = new ElementVerouillerFilterSelection();
                        // The filter object limits which elements can be picked, and getSnap turns
                        // the picked reference into an XYZ in feet.
                        r1 = app.ActiveUIDocument.Selection.PickObject(ObjectType.Face, elementVerouillerFilterSelection, "Fonction K : Spécifiez le 1er point");
                        pSnap1 = snapUtils.getSnap(r1, ref typeSnappes);

                        // Sélection du 2ème point
                        r2 = app.ActiveUIDocument.Selection.PickObject(ObjectType.Face, elementVerouillerFilterSelection, "Fonction K : Spécifiez le 2eme point");
                        pSnap2 = snapUtils.getSnap(r2, ref typeSnappes2);

                        List<Element> listMoises = new List<Element>();
                        List<Element> listPlincheElement = new List<Element>();


                        // Only family instances whose boxes hold both snap points are kept, in the
                        // order of the first list, so filteredElementList holds the parts reaching
                        // between the two clicks.
                        List<Element> filteredElementList1 = getElements(app, r1, pSnap1);
                        List<Element> filteredElementList2 = getElements(app, r2, pSnap2);
                        List<Element> filteredElementList = getElementsCommunListes(filteredElementList1, filteredElementList2);
                       
                        // Revit coordinates are in feet; multiplying by 0.3048 gives metres, the
                        // unit the scu methods and the name builders use. Metre offsets added back
                        // to XYZ points are divided by 0.3048 for the same reason.
                        Point3D pp1 = new Point3D(pSnap1.X * 0.3048, pSnap1.Y * 0.3048, pSnap1.Z * 0.3048);
                        Point3D pp2 = new Point3D(pSnap2.X * 0.3048, pSnap2.Y * 0.3048, pSnap2.Z * 0.3048);

                        double distanceX = fctK.scu.getDistanceXPointSCU(pp1, pp2);
                        double distanceY = fctK.scu.getDistanceYPointSCU(pp1, pp2);
                        double distanceZ = fctK.scu.getDistanceZPointSCU(pp1, pp2);

                        // Rounding to centimetres lets clicks a few millimetres off an axis count
                        // as aligned. maxLength is the larger axis offset, not the straight-line
                        // distance: 2.5 m along X and 0 along Y gives 2.5.
                        double roundedX = Math.Round(distanceX, 2);
                        double roundedY = Math.Round(distanceY, 2);
                        double maxLength = Math.Max(roundedX, roundedY);


                        // p1Temp starts as the first click and anchors every branch unless a
                        // branch replaces it.
                        double rotation = 0;
                        XYZ p1Temp = pSnap1;
                        string typeMoise = "";
                        bool isRotation = false;
                        bool isTraite = false;

                        // Heights are compared in feet rounded to three decimals. A height
                        // difference with a horizontal offset is a diagonal; with none it is a
                        // post column. The two inner tests never both hold.
                        if (Math.Round(pSnap1.Z, 3) != Math.Round(pSnap2.Z, 3))
                            {
                            if (roundedX > 0 || roundedY > 0)
                            {
                                // maxLength is the horizontal span and distanceZ the height, both
                                // in metres.
                                typeMoise = getTypeDiag(maxLength, distanceZ);

                                rotation = fctK.scu.getAngleRotation(pp1, pp2);

                                p1Temp = pSnap1;
                                // The part is always anchored on the lower click. When the second
                                // click is lower, its point becomes the base, the angle is taken
                                // from it toward the first click and turned by π, and isRotation
                                // is passed to the part.
                                if (Math.Round(pSnap2.Z, 3) < Math.Round(pSnap1.Z, 3))
                                {
                                    p1Temp = pSnap2;
                                    rotation = fctK.scu.getAngleRotation(pp2, pp1);
                                    rotation = rotation + Math.PI;
                                    isRotation = true;
                                }
                                typeMsg = "Diagonales (" + typeMoise + ")";

                                PartData partData = new PartData(typeMoise, p1Temp, rotation, isRotation);
                                listPartData.Add(partData);
                                isTraite = true;
                            }
                        }
                       
                        if (Math.Round(pSnap1.Z, 3) != Math.Round(pSnap2.Z, 3))
                        {
                            if ((roundedX <= 0 && roundedY <= 0))
                            {
                                try
                                {
                                    double totalHeight = distanceZ;

                                    // Posts start from the lower click and must cover distanceZ,
                                    // the vertical offset in metres.
                                    XYZ basePoint = Math.Round(pSnap1.Z, 3) < Math.Round(pSnap2.Z, 3) ? pSnap1 : pSnap2;
                                    InsertPoteaux(basePoint, totalHeight, listPartData);
                                    typeMsg = "Poteaux ajoutés à la liste.";
                                    isTraite = true;
                                }
                                catch (Exception ex)
                                {
                                    MessageBox.Show("Erreur lors de l'ajout des poteaux : " + ex.Message + "\nStackTrace : " + ex.StackTrace);
                                    isTraite = true;
                                }
                            }

                        }


                        // Same height with one axis offset at zero means the clicks line up along
                        // one axis, which is the lc branch. A pair with both offsets nonzero goes
                        // to the deck branch instead.
                        if (!isTraite && (roundedX == 0 || roundedY == 0))
                        {
                            int nbrMoise = 0;
                            foreach (Element element in filteredElementList)
                            {
                                // Names decide roles. Any name containing "lc" counts, which also
                                // matches "lcr". A "pl" name of at most five characters is a
                                // plinth, because getTypePlinthe gives names such as "pl250" while
                                // getTypePlancher gives longer ones such as "pl250150".
                                if (element != null && element.Name.Contains("lc"))
                                {

                                    nbrMoise = nbrMoise + 1;
                                    listMoises.Add(element);
                                }
                                if (element != null && element.Name.Contains("pl") && !(element.Name.Length > 5))
                                {
                                    listPlincheElement.Add(element);
                                }

                            }
                            // When lc parts already reach between the clicks, optionMoise chooses
                            // the work. With the key missing or any other value, nothing is queued
                            // and only an empty transaction runs.
                            if (nbrMoise != 0)
                            {
                                // GCMoise: when plinths lie between the clicks, the elements
                                // clearGC finds around them are queued for deletion. Then a plinth
                                // goes at the first click and two lc parts go 0.5 m and 1.0 m
                                // above it.
                                if (optionInsert.ContainsKey("optionMoise") && optionInsert["optionMoise"] == "GCMoise")
                                {
                                    if (listPlincheElement.Count > 0)
                                    {
                                        elementList = clearGC(app, listPlincheElement);
                                    }
                                    string type = getTypePlinthe(maxLength);
                                    rotation = fctK.scu.getAngleRotation(pp1, pp2);
                                    PartData partData = new PartData(type, pSnap1);
                                    partData.Psi = rotation;
                                    listPartData.Add(partData);
                                    typeMoise = getTypeMoise(maxLength);
                                    // pSnap1 is reassigned here, but p1Temp still holds the
                                    // original click, so the third part lands 1.0 m above the
                                    // click, not 1.5 m.
                                    XYZ p1TMP = pSnap1 = pSnap1 + new XYZ(0, 0, 0.5 / 0.3048);
                                    PartData partData2 = new PartData(typeMoise, p1TMP);
                                    partData2.Psi = rotation;
                                    listPartData.Add(partData2);
                                    p1Temp = p1Temp + new XYZ(0, 0, 1.0 / 0.3048);
                                    typeMsg = "Garde corps moise (" + typeMoise + ")";
                                    PartData partData3 = new PartData(typeMoise, p1Temp, rotation, isRotation);
                                    listPartData.Add(partData3);
                                }

                                else if (optionInsert.ContainsKey("optionMoise") && optionInsert["optionMoise"] == "GCMDS")
                                {
                                    if (listPlincheElement.Count > 0)
                                    {
                                        elementList = clearGC(app, listPlincheElement);
                                    }

                                    string type = getTypePlinthe(maxLength);
                                    rotation = fctK.scu.getAngleRotation(pp1, pp2);

                                    PartData partData = new PartData(type, pSnap1);
                                    partData.Psi = rotation;
                                    listPartData.Add(partData);

                                    typeMoise = getTypeGC(maxLength);
                                    p1Temp = p1Temp + new XYZ(0, 0, 1.0 / 0.3048);
                                    typeMsg = "Garde corps MDS (" + typeMoise + ")";
                                    PartData partData3 = new PartData(typeMoise, p1Temp, rotation, isRotation);
                                    listPartData.Add(partData3);

                                }

                                else if (optionInsert.ContainsKey("optionMoise") && optionInsert["optionMoise"] == "moiseRenforce")
                                {
                                    bool isExiste = false;
                                    foreach (Element element in listMoises)
                                    {
                                        if (element.Name.Contains("lcr"))
                                        {
                                            isExiste = true;
                                            break;
                                        }
                                    }

                                    if(isExiste == false)
                                    {
                                        elementList = listMoises;

                                        rotation = fctK.scu.getAngleRotation(pp1, pp2);

                                        typeMoise = getTypeMoiseRenforce(maxLength);
                                        typeMsg = "Insertion moise renforcée (" + typeMoise + ")";
                                        PartData partData3 = new PartData(typeMoise, p1Temp, rotation, isRotation);
                                        listPartData.Add(partData3);
                                    }

                                    else
                                    {
                                        elementList = listMoises;

                                        rotation = fctK.scu.getAngleRotation(pp1, pp2);

                                        typeMoise = getTypeMoise(maxLength);
                                        typeMsg = "Remplacement par moise classique (" + typeMoise + ")";
                                        PartData partData3 = new PartData(typeMoise, p1Temp, rotation, isRotation);
                                        listPartData.Add(partData3);
                                    }
                                    
                                }
                            }

                            else
                            {
                                typeMoise = getTypeMoise(maxLength);
                                rotation = fctK.scu.getAngleRotation(pp1, pp2);
                                typeMsg = "moise classique (" + typeMoise + ")";
                                PartData partData3 = new PartData(typeMoise, p1Temp, rotation, isRotation);
                                listPartData.Add(partData3);
                            }

                        }

                       
                        else if (!isTraite)
                        {
                           
                              
                                // scu builds the third corner of a rectangle from the two clicks
                                // and the rounded offsets. calculerRec uses only the X and Y of
                                // the three points, all in feet, so the Z given to p3 has no
                                // effect.
                                Point3D point3d2 = fctK.scu.getPoint3SCU(pp1, pp2, roundedX, roundedY);
                                XYZ p3 = new XYZ(point3d2.X / 0.3048, point3d2.Y / 0.3048, pSnap1.Z / 0.3048);
                                Location3p location3P = new Location3p();
                                Rec rec = location3P.calculerRec(new Noemi.Utilitaires.DAO.Point(pSnap1.X, pSnap1.Y), new Noemi.Utilitaires.DAO.Point(pSnap2.X, pSnap2.Y), new Noemi.Utilitaires.DAO.Point(p3.X, p3.Y));

                                // rec.D1 and rec.D2 are converted from internal units before
                                // rounding. A 2.5 by 1.5 rectangle gives typeMoise "pl250150" and
                                // typeMoise2 "pl150250".
                                double longueur = Math.Round(ConvertUtils.ConvertFromInternalUnits(rec.D1), 2);
                                double largeur = Math.Round(ConvertUtils.ConvertFromInternalUnits(rec.D2), 2);

                                // The name is built both ways, longueur by largeur and largeur by
                                // longueur, because an existing deck may be named in either order.
                                typeMoise = getTypePlancher(longueur, largeur);
                                typeMsg = "Planchers (" + typeMoise + ")";
                                string typeMoise2 = getTypePlancher(largeur, longueur);

                                // typeMoise can change inside this loop, so later elements are
                                // tested against the name set by earlier ones, and the last change
                                // decides the part inserted.
                                foreach (Element element in filteredElementList)
                                {
                                    if (element != null && (element.Name.Contains(typeMoise) || element.Name.StartsWith("pantb")))
                                    {
                                        // The 'a' and "60e" endings are those getTypeTrappe
                                        // builds. Such parts and any pantb are deleted only when
                                        // ShouldDeletePant finds them at or below the click level,
                                        // and the deck name is kept.
                                        if (element != null && (element.Name.Last() == 'a' || element.Name.Last() == 'e' || element.Name.StartsWith("pantb")))
                                        {
                                            if (ShouldDeletePant(element, Math.Round(pSnap1.Z, 3)))
                                            {
                                                elementList.Add(element);
                                                typeMoise = getTypePlancher(longueur, largeur);
                                                typeMsg = "Planchers (" + typeMoise + ")";
                                            }

                                            continue;
                                        }
                                        // A matching deck without those endings is deleted, and
                                        // the new part becomes the trapdoor of the same size.
                                        elementList.Add(element);
                                        // Examples: 2.5 by 0.5 gives "pantb25060e"; 1.0 by 1.0
                                        // gives "pl100100a".
                                        typeMoise = getTypeTrappe(longueur, largeur);
                                        // A result of the form "pl70…a" or "pl…70a" is swapped for
                                        // the pantb name on the other side: "pl70100a" yields 100
                                        // and becomes "pantb10060e".
                                        int? result = ExtractValueFromString(typeMoise);
                                        if (result.HasValue)
                                        {
                                            if (typeMoise == $"pl70{result}a"
                                                || typeMoise == $"pl{result}70a")
                                            {
                                                typeMoise = $"pantb{result}60e";
                                            }
                                        }
                                        typeMsg = "Trappes (" + typeMoise + ")";
                                        continue;
                                    }
                                  
                                    else
                                    {
                                        // An element named with the sides in the reverse order is
                                        // deleted too.
                                        if (element != null && element.Name.Contains(typeMoise2))
                                        {
                                            elementList.Add(element);
                                        }
                                    }
                                }
                                // The part is placed at the rectangle's reference point from
                                // calculerRec, at the height of the first click, and turned by the
                                // rectangle's angle.
                                p1Temp = new XYZ(rec.point.X, rec.point.Y, pSnap1.Z);
                                rotation = rec.Angle;
                                PartData partData = new PartData(typeMoise, p1Temp, rotation, isRotation);
                                listPartData.Add(partData);
                        }

                        if (!isElmFilter)
                        {
                            // One transaction per pass makes each pair of clicks a single undo
                            // step. Creation runs before deletion, and both lists are cleared
                            // inside the started transaction so the next pass begins empty.
                            using (Transaction trans = new Transaction(doc, "SmartSnap BELSALIX"))
                            {
                                if (trans.Start() == TransactionStatus.Started)
                                {


                                    foreach (PartData data in listPartData)
                                    {
                                        // Each PartData becomes a family that is loaded and
                                        // instanced. The new id joins the session-wide selection
                                        // shown to the user.
                                        var belsalixFamily = new NoemiFamily(data);
                                        belsalixFamily.LoadFamily(doc);
                                        ElementId elementId = belsalixFamily.CreateInstance(doc);
                                        listSelection.Add(elementId);
                                        app.ActiveUIDocument.Selection.SetElementIds(listSelection);
                                    }
                                    foreach (Element element in elementList)
                                    {
                                        doc.Delete(element.Id);
                                    }
                                    listPartData.Clear();
                                    elementList.Clear();
                                }
                                else
                                {
                                    // A transaction that fails to start ends the session through
                                    // the generic error box below.
                                    throw new TransactionGroupCannotStartException();
                                }
                                trans.Commit();

                            }
                        }
                        else
                        {
                            listPartData.Clear();
                            elementList.Clear();
                        }

                    }
                }


                catch (Autodesk.Revit.Exceptions.OperationCanceledException ex)
                {
                    // L'utilisateur a annulé la sélection, on gère l'exception sans afficher d'erreur
                    Console.WriteLine("Erreur : " + ex.Message);  // Affichage dans la console si nécessaire
                    

                }
                catch (Exception e)
                {
                    // Affichage d'un message d'erreur générique si une autre exception est levée
                    MessageBox.Show("Erreur d'insertion de la pièce : " + typeMsg + "\nDétails : " + e.Message + "\nStackTrace : " + e.StackTrace);
                
                }


            }
            catch (Exception e)
            {
                throw e;
            }
        


            

        }
        /// <summary>
        /// Reads the three-digit size ending in 0 that sits next to "70" in names shaped "pl70xxxa"
        /// or "plxxx70a", from whichever alternative matched. Returns null when neither shape is
        /// found, as for "pl100150a".
        /// </summary>
        private int? ExtractValueFromString(string input)
        {
            var regex = new Regex(@"pl(?:70(\d{2}0)a|(\d{2}0)70a)");
            var match = regex.Match(input);
            if (match.Success)
            {
                
               
                    if (int.TryParse(match.Groups[1].Success ? match.Groups[1].Value : match.Groups[2].Value, out int result))
                    {
                        return result;
                    }
                
            }
            return null;
        }
        /// <summary>
        /// True when the element has no box or its top is no higher than the reference height plus
        /// HAUTEUR_PASSAGE_PAPIER divided by 0.3048, the same metre-to-feet step used elsewhere.
        /// </summary>
        private bool ShouldDeletePant(Element element, double referenceHeight)
        {
            var boundingBox = element.get_BoundingBox(null);
            return boundingBox == null || boundingBox.Max.Z <= referenceHeight + (SCUConstant.HAUTEUR_PASSAGE_PAPIER / 0.3048);
        }

        /// <summary>
        /// Queues a base piece, then a stack of posts covering totalHeight metres. The stack is one
        /// optional 3 m post, then residual posts from the map, then 2 m posts. Each post is placed
        /// at the running top, which is then raised by its length. Throws when more than 0.01 m is
        /// left uncovered.
        /// </summary>
        private void InsertPoteaux(XYZ basePoint, double totalHeight, List<PartData> listPartData)
        {
            // Calcul de l'angle de rotation pour les poteaux
            double rotation = fctK.scu.getAngleRotationSCURad();

            // Dictionnaire pour les poteaux en fonction de la hauteur
            var poteauxHeightMap = new Dictionary<double, string>
    {
        { 3.0, "25m300" },
        { 2.0, "25m200" },
        { 1.0, "25m100" },
        { 0.5, "25m50" }
    };

            double supHeight = 0.5;

            // The height is rounded up to the next 0.1 m and 0.5 m is added, so 2.0 m becomes 2.5
            // m.
            totalHeight = Math.Ceiling(totalHeight * 10) / 10;

            totalHeight += supHeight;

            XYZ basePointSR = basePoint;

            // Ise27 removes the added 0.5 m again, and a 25e27 part is put on top of the stack at
            // the end.
            if (optionInsert.ContainsKey("Ise27") &&
                bool.Parse(optionInsert["Ise27"]))
            {
                totalHeight -= 0.5;
                if (totalHeight < 0)
                {
                    throw new Exception("La hauteur totale ne peut pas être inférieure à zéro après application de l'option e27.");
                }
            }

            // With Is25df, a 25df part goes 0.085 m below the base, the 25sr part 0.27 m below,
            // the posts start 0.25 m above the base, and 0.5 m is removed from the height. Without
            // it, 25sr sits 0.465 m below and the posts start 0.25 m below.
            if (optionInsert.ContainsKey("Is25df") &&
                bool.Parse(optionInsert["Is25df"]))
            {
                basePointSR = basePoint - new XYZ(0, 0, 0.27 / 0.3048);
                basePoint = basePoint - new XYZ(0, 0, 0.085 / 0.3048);
                listPartData.Add(new PartData("25df", basePoint) { Psi = rotation });
                basePoint = basePoint + new XYZ(0, 0, 0.335 / 0.3048);
                totalHeight -= supHeight;
            }
            else
            {
                basePointSR = basePoint - new XYZ(0, 0, 0.465 / 0.3048);
                basePoint = basePoint - new XYZ(0, 0, 0.25 / 0.3048);
            }
            // The 25sr part is turned a further 1.5708 rad, about a quarter turn, from the post
            // angle.
            listPartData.Add(new PartData("25sr", basePointSR) { Psi = rotation + 1.5708 });
            // Example with no options and 2.0 m: the total of 2.5 gives one 2 m post and a 0.5
            // residual. 25m50 is placed first, then 25m200, spanning from 0.25 m below the base to
            // 2.25 m above it.
            int numPoteauxStandard = (int)(totalHeight / 2.0);
            double residualHeight = Math.Round(totalHeight % 2.0, 2);

            // IsOption3m merges one 2 m post with 1 m of residual. A total of 3.5 gives
            // numPoteauxStandard 1 and residual 1.5, which becomes a 25m300, then a 25m50, and no
            // 2 m post.
            if (optionInsert.ContainsKey("IsOption3m") &&
                bool.Parse(optionInsert["IsOption3m"]) &&
                residualHeight >= 1.0 &&
                numPoteauxStandard > 0)
            {
                numPoteauxStandard -= 1;
                residualHeight -= 1.0;

                listPartData.Add(new PartData(poteauxHeightMap[3.0], basePoint) { Psi = rotation });
                basePoint = basePoint + new XYZ(0, 0, 3 / 0.3048); // Montée de 3 mètres
            }

            // The residual comes from % 2.0, so apart from rounding only the 1 m and 0.5 m entries
            // match. A residual such as 0.8, from a 2.8 m total, leaves 0.3 after a 25m50 and
            // triggers the exception below.
            foreach (var poteau in poteauxHeightMap.OrderByDescending(p => p.Key))
            {
                while (residualHeight >= poteau.Key)
                {
                    listPartData.Add(new PartData(poteau.Value, basePoint) { Psi = rotation });
                    basePoint = basePoint + new XYZ(0, 0, poteau.Key / 0.3048); // Conversion des mètres en pieds
                    residualHeight -= poteau.Key;
                }
            }

            // Placer les poteaux standards restants
            for (int i = 0; i < numPoteauxStandard; i++)
            {
                listPartData.Add(new PartData(poteauxHeightMap[2.0], basePoint) { Psi = rotation });
                basePoint = basePoint + new XYZ(0, 0, 2 / 0.3048); // Conversion des mètres en pieds
            }

            // Ajouter l'option e27 après la boucle
            if (optionInsert.ContainsKey("Ise27") &&
                bool.Parse(optionInsert["Ise27"]))
            {
                listPartData.Add(new PartData("25e27", basePoint) { Psi = rotation });
            }

            // Vérification finale pour s'assurer que toute la hauteur est couverte
            if (residualHeight > 0.01)
            {
                throw new Exception($"Hauteur restante non couverte : {residualHeight} mètres.");
            }
        }
        /// <summary>
        /// For each plinth, searches a box grown by 0.05 ft in X and Y. The box starts 0.1 ft above
        /// the plinth's bottom and ends 0.05 ft plus LARGEUR_PLINTHE_STANDARD_PIED above its top.
        /// It returns the elements that pass isPhiltreGC and have more than
        /// LIMITE_INTERSECTION_POURCENTAGE of their own box volume inside the search box.
        /// </summary>
        private List<Element> clearGC(UIApplication app, List<Element> listePlinthe)
        {
            Document document = app.ActiveUIDocument.Document;

            List<Element> elementsInBoundingBox = new List<Element>();

            List<Element> familyInstancesFinale = new List<Element>();
           
            foreach (Element element in listePlinthe)
            {
               
              

                BoundingBoxXYZ bbPlinthe = element.get_BoundingBox(null);
             
                XYZ max = new XYZ();
                XYZ min = new XYZ();

                min = new XYZ(bbPlinthe.Min.X - 0.05f,
                              bbPlinthe.Min.Y - 0.05f,
                              bbPlinthe.Min.Z + 0.1f);

                double SUP_HAUTEUR_POUR_INTERSECTION_PIED = IConstante.LARGEUR_PLINTHE_STANDARD_PIED;
                max = new XYZ(bbPlinthe.Max.X + 0.05f, bbPlinthe.Max.Y + 0.05f, bbPlinthe.Max.Z + 0.05f + SUP_HAUTEUR_POUR_INTERSECTION_PIED);

                BoundingBoxXYZ bb = new BoundingBoxXYZ();
                bb.Min = min;
                bb.Max = max;


                Outline outlineFilter = new Outline(bb.Min, bb.Max);
                BoundingBoxIntersectsFilter filter = new BoundingBoxIntersectsFilter(outlineFilter);
                
                // The collector scans the whole document once for each plinth.
                elementsInBoundingBox = new FilteredElementCollector(document)
                    .WherePasses(filter)
                    .WhereElementIsNotElementType()
                    .ToList();


                foreach (Element elementInBb in elementsInBoundingBox)
                {
                    

                    BoundingBoxXYZ bbInBB = elementInBb.get_BoundingBox(null);

                    if (bbInBB != null)
                    {
                        if (isPhiltreGC(elementInBb))
                        {
                            BoundingBoxXYZ intersection = GetIntersectionBoundingBox(bb, bbInBB);
                            if (intersection != null)
                            {



                                double volumeElementInBB = GetVolume(bbInBB);
                                double volumeIntersection = GetVolume(intersection);

                                // The ratio is taken against the found element's own box, so a
                                // small part lying mostly inside the search box qualifies even
                                // when that box is much larger.
                                double percentageIntersection = volumeIntersection / volumeElementInBB;

                                if (percentageIntersection > IConstante.LIMITE_INTERSECTION_POURCENTAGE)
                                {
                                   
                                    familyInstancesFinale.Add(elementInBb);
                                }
                            }
                        }
                    }
                   
                }
                
            }

            return familyInstancesFinale;
        }


        /// <summary>
        /// Uses the same short "pl" rule as Execute, plus any name containing "GC", such as the
        /// GCMDS parts, or "lc".
        /// </summary>
        private bool isPhiltreGC(Element element)
        {
            return element.Name.Contains("GC") || element.Name.Contains("lc") || (element.Name.Contains("pl") && (!(element.Name.Length > 5)));
        }

        /// <summary>
        /// Per axis, the overlap runs from the larger minimum to the smaller maximum. Touching
        /// boxes give a zero-thickness box with zero volume; separated boxes give null.
        /// </summary>
        private BoundingBoxXYZ GetIntersectionBoundingBox(BoundingBoxXYZ box1, BoundingBoxXYZ box2)
        {
            XYZ min = new XYZ(
                Math.Max(box1.Min.X, box2.Min.X),
                Math.Max(box1.Min.Y, box2.Min.Y),
                Math.Max(box1.Min.Z, box2.Min.Z)
            );

            XYZ max = new XYZ(
                Math.Min(box1.Max.X, box2.Max.X),
                Math.Min(box1.Max.Y, box2.Max.Y),
                Math.Min(box1.Max.Z, box2.Max.Z)
            );


            if (min.X <= max.X && min.Y <= max.Y && min.Z <= max.Z)
            {
                return new BoundingBoxXYZ { Min = min, Max = max };
            }

            return null; // Pas d'intersection
        }

        private double GetVolume(BoundingBoxXYZ box)
        {
            return (box.Max.X - box.Min.X) *
                   (box.Max.Y - box.Min.Y) *
                   (box.Max.Z - box.Min.Z);
        }


        /// <summary>
        /// Matches by ElementId with a nested loop; the result keeps the order of the first list.
        /// </summary>
        private List<Element> getElementsCommunListes(List<Element> nomPieceCliqueP1, List<Element> nomPieceCliqueP2)
        {
            List<Element> listeElementCommun = new List<Element>();

            foreach (Element item in nomPieceCliqueP1)
            {
                foreach (Element item2 in nomPieceCliqueP2)
                {
                    if (item.Id == item2.Id)
                    {
                        listeElementCommun.Add(item);
                    }
                }
            }

            return listeElementCommun;



        }

        /// <summary>
        /// Checks every family instance in the document and keeps those whose bounding box, widened
        /// by MARGE_ERREUR_PIED on each side, contains the snap point, comparing values rounded to
        /// three decimals of a foot.
        /// </summary>
        private List<Element> getElements(UIApplication app, Reference reference1, XYZ pSnap)
        {
            Document document = app.ActiveUIDocument.Document;

            Plane plane = Plane.CreateByNormalAndOrigin(XYZ.BasisZ, pSnap);

            FilteredElementCollector familyInstCollector = new FilteredElementCollector(document);

            IList<Element> familyInstancesCollector = familyInstCollector.OfClass(typeof(FamilyInstance)).WhereElementIsNotElementType().ToElements();

            List<Element> motifFiltereByZ = new List<Element>();

            foreach (Element familyInstance in familyInstancesCollector)
            {

                BoundingBoxXYZ bound = familyInstance.get_BoundingBox(null);

                if (bound != null)
                {

                    XYZ min = bound.Min;
                    XYZ max = bound.Max;

                    double MARGE_PIED = IConstante.MARGE_ERREUR_PIED;

                    bool isInBoxXControl = Math.Round(pSnap.X, 3) <= Math.Round(max.X + MARGE_PIED, 3) && Math.Round(pSnap.X, 3) >= Math.Round(min.X - MARGE_PIED, 3);
                    bool isInBoxYControl = Math.Round(pSnap.Y, 3) <= Math.Round(max.Y + MARGE_PIED, 3) && Math.Round(pSnap.Y, 3) >= Math.Round(min.Y - MARGE_PIED, 3);
                    bool isInBoxZControl = Math.Round(pSnap.Z, 3) <= Math.Round(max.Z + MARGE_PIED, 3) && Math.Round(pSnap.Z, 3) >= Math.Round(min.Z - MARGE_PIED, 3);

                    if (isInBoxXControl && isInBoxYControl && isInBoxZControl)
                    {
                        motifFiltereByZ.Add(familyInstance);
                    }

                }
            }
            motifFiltereByZ = FiltrerPantb(motifFiltereByZ);
            return motifFiltereByZ;
        }

        /// <summary>
        /// Groups pantb names with any trailing "e" ignored. When a group has an "e" variant, only
        /// those are kept, so "pantb25060" and "pantb25060e" at one point leave only the latter.
        /// Non-pantb elements come first and the pantb ones are appended after them.
        /// </summary>
        private List<Element> FiltrerPantb(List<Element> elements)
        {
            var filteredElements = elements
                .Where(e => e.Name.StartsWith("pantb"))
                .GroupBy(e =>
                {
                    string name = e.Name;
                    if (name.EndsWith("e"))
                    {
                        name = name.Substring(0, name.Length - 1);
                    }
                    return name;
                })
                .SelectMany(group => group.Any(x => x.Name.EndsWith("e")) ?
                                    group.Where(x => x.Name.EndsWith("e")) : group)
                .ToList();

            return elements
                .Where(e => !e.Name.StartsWith("pantb"))
                .ToList()
                .Concat(filteredElements)
                .ToList();
        }
        /// <summary>
        /// Multiplies by 100 without rounding first, so 2.5 gives "lc250"; getTypeMoiseRenforce
        /// does the same with "lcr". The other builders round to three decimals first.
        /// </summary>
        public string getTypeMoise(double longueur)
        {
            double cm = longueur * 100;
            string prefixe = "lc";
            return prefixe + cm.ToString();
        }
        public string getTypeMoiseRenforce(double longueur)
        {
            double cm = longueur * 100;
            string prefixe = "lcr";
            return prefixe + cm.ToString();
        }

        /// <summary>
        /// Length and height in centimetres are joined with no separator: 2.5 and 2.0 give
        /// "d250200".
        /// </summary>
        public string getTypeDiag(double longueur, double hauteur)
        {
            double cmLongueur = Math.Round(longueur, 3) * 100;
            double cmHauteur = Math.Round(hauteur, 3) * 100;
            string prefixe = "d";

            return prefixe + cmLongueur.ToString() + cmHauteur.ToString();
        }
        /// <summary>
        /// 2.5 gives "GCMDS250", a name that isPhiltreGC later catches through "GC".
        /// </summary>
        public string getTypeGC(double longueur)
        {
            double cmLongueur = Math.Round(longueur, 3) * 100;

            string prefixe = "GCMDS";

            return prefixe + cmLongueur.ToString();
        }

        /// <summary>
        /// 2.5 gives "pl250", five characters, which the short "pl" tests rely on.
        /// </summary>
        public string getTypePlinthe(double longueur)
        {
            double cmLongueur = Math.Round(longueur, 3) * 100;

            string prefixe = "pl";

            return prefixe + cmLongueur.ToString();

        }
      

        public string getTypePlancher(double longueur, double largeur)
        {
            double cmLongueur = Math.Round(longueur, 3) * 100;
            double cmLargeur = Math.Round(largeur, 3) * 100;

            string prefixe = "pl";


            return prefixe + cmLongueur.ToString() + cmLargeur.ToString();
        }

        /// <summary>
        /// A side of at most 0.7 m against one of at least 1.5 m gives a pantb name on the long
        /// side with "60e", whichever argument holds it. Any other pair gives the "pl" deck name
        /// with an "a" suffix.
        /// </summary>
        public string getTypeTrappe(double longueur, double largeur)
        {

            if ((largeur <= 0.7) && (longueur >= 1.5))
            {
                double cmLongueur = Math.Round(longueur, 3) * 100;

                string prefixe = "pantb";


                return prefixe + cmLongueur.ToString() + "60e";

            }

            else if ((longueur <= 0.7) && (largeur >= 1.5))
            {

                double cmLargeur = Math.Round(largeur, 3) * 100;

                string prefixe = "pantb";


                return prefixe + cmLargeur.ToString() + "60e";

            }

            else
            {
                double cmLongueur = Math.Round(longueur, 3) * 100;
                double cmLargeur = Math.Round(largeur, 3) * 100;

                string prefixe = "pl";


                return prefixe + cmLongueur.ToString() + cmLargeur.ToString() + "a";
            }
        }


}   }
