/*
 * Builds a Robot structural model from a CSV of scaffolding elements, where each line holds an id,
 * a type name, then x,y,z triples. NewProject opens a 3D frame project and binds its node, bar and
 * label servers. ImportStruct then reads the file once and runs passes in a fixed order: nodes
 * from every triple, generic bars routed by type, the FPA100, 25p, FP35 and 25co templates that
 * wire point indices into bars, and finally cladding contours. All passes share the noeuds list,
 * which maps coordinates to Robot node numbers within a 0.0001 tolerance and is filled only
 * through CreateNode.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using RobotOM;

namespace ScaffRvtToRsa.Core
{
    /// <summary>
    /// Holds one Robot session: the application object, the structure servers of the current
    /// project and the local node list. A second NewProject replaces the servers and empties
    /// noeuds, so coordinates from the earlier project are no longer found by lookups.
    /// </summary>
    public class Robot
    {
        /// <summary>
        /// Application object created in the constructor; every server below is read from its
        /// current project.
        /// </summary>
        private RobotOM.IRobotApplication _app;
        /// <summary>
        /// The node, bar and label servers of the open project are set by NewProject and are null
        /// until then, so any pass called before NewProject fails on first use.
        /// </summary>
        private RobotOM.IRobotNodeServer _nodes;
        private RobotOM.IRobotBarServer _bars;
        private RobotOM.IRobotLabelServer _labels;
        /// <summary>
        /// Path of a text file with one cladding type name per line; it is read again on each
        /// cladding pass, and its lines are trimmed and upper-cased before comparison.
        /// </summary>
        private string cheminTypesBardages;

        /// <summary>
        /// Local mirror of each node created through CreateNode, searched linearly by
        /// TrouverNoeudParCoordonnees. Lookups only see nodes made through CreateNode in this
        /// project.
        /// </summary>
        private List<Node> noeuds;

        /// <summary>
        /// Section names accepted by the last branch of CreerBarresDepuisCsv. Matching is by
        /// substring of the element type, ignoring case, and the longest contained name wins; the
        /// chosen entry, lower-cased, becomes the bar's section label. Example: a type 25SRF
        /// contains both 25sr and 25srf, so 25srf (5 characters) is chosen.
        /// </summary>
        private readonly HashSet<string> _sectionsValides = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
            {
                "25m" ,
                "25df" ,
                "25e" ,
                "25sr" ,
                "25piqm" ,
                "25pp140" ,
                "esccdpiq" ,
                "esccpiq" ,
                "esccpiqd" ,
                "25pot"  ,
                "25srf" ,
                "lc" ,

                //MDS
                "d5050" ,
                "d7050" ,

                "MDS" ,
                "d10050" ,
                "d15050" ,
                "d18050" ,
                "d20050" ,
                "d25050" ,
                "d30050" ,

                "d50100" ,
                "d70100" ,
                "d100100" ,
                "d150100" ,
                "d180100" ,
                "d200100" ,
                "d250100" ,
                "d300100" ,

                "d50150" ,
                "d70150" ,
                "d100150" ,
                "d150150" ,
                "d180150" ,
                "d200150" ,
                "d250150" ,
                "d300150" ,

                "d50200" ,
                "d70200" ,
                "d100200" ,
                "d150200" ,
                "d180200" ,
                "d200200" ,
                "d250200" ,
                "d300200" ,

                "amlong",
                "amcourt",

                "fpa100mb",
                "fpa100mt",
                "fpa100di",
                "TPRACCORD",
                "fpa100c_mb",
                "fpa100c_mt",
                "fpa100c_di"
            };

        /// <summary>
        /// Starts the application (its RobotApplication class) and makes its window visible. The
        /// path to the cladding types file is kept for the cladding pass.
        /// </summary>
        public Robot(string cheminTypesBardages)
        {
            // Creates the Robot application COM object; no project is opened here, so NewProject
            // must be called before ImportStruct.
            _app = new RobotOM.RobotApplication();

            // Visible is set with the integer 1.
            _app.Visible = 1;
            this.cheminTypesBardages = cheminTypesBardages;
        }


        /// <summary>
        /// Opens a new 3D frame project and caches its node, bar and label servers. It also resets
        /// noeuds, so coordinate lookups start empty for the new model.
        /// </summary>
        public void NewProject()
        {
            _app.Project.New(RobotOM.IRobotProjectType.I_PT_FRAME_3D);
            _nodes = _app.Project.Structure.Nodes;
            _bars = _app.Project.Structure.Bars;
            _labels = _app.Project.Structure.Labels;
            // Must be set before any pass runs, because TrouverNoeudParCoordonnees iterates this
            // list and a null list would throw.
            noeuds = new List<Node>();
        }

        /// <summary>
        /// Asks Robot to quit and lets it prompt the user to save changes. Returns true when the
        /// call returns without throwing, and false on any exception, which is swallowed.
        /// </summary>
        public bool CloseRobot()
        {
            try
            {
               
                _app.Quit(IRobotQuitOption.I_QO_PROMPT_TO_SAVE_CHANGES);
                return true; // ✅ Succès

            }
            catch
            {
                return false; // ❌ Échec
            }
        }

        /// <summary>
        /// Entry point of an import: reads every line of the CSV once and hands the same array to
        /// each pass. The order matters: CreerNoeudsDepuisListe runs first so the generic bar pass
        /// can resolve points to node numbers, and that pass creates no bar for a point without a
        /// node. The template passes create any node still missing. The view is refreshed once at
        /// the end.
        /// </summary>
        public void ImportStruct(string cheminCsv)
        {

            // Selects the section database named User before any section label is assigned;
            // CreerBarresDepuisCsv and CreerConsolesDepuisCsv make the same call again.
            _app.Project.Preferences.SetCurrentDatabase(IRobotDatabaseType.I_DT_SECTIONS, "User");

            // File.ReadAllLines loads the whole file; a missing or unreadable file throws here
            // before anything is created in the project.
            string[] lignes = File.ReadAllLines(cheminCsv);
            CreerNoeudsDepuisListe(lignes);

            
            CreerBarresDepuisCsv(lignes);
            CreerFPA100DepuisCsv(lignes);
            CreerPFDepuisCsv(lignes);
            CreerFP35DepuisCsv(lignes);
            CreerConsolesDepuisCsv(lignes);
            // Cladding runs last and builds contour objects straight from coordinates; it does not
            // look up the nodes created above.
            CreerBardagesDepuisCsv(lignes);

            // A single refresh after all passes, so every object created shows at once.
            _app.Project.ViewMngr.Refresh();
           
        }

        /// <summary>
        /// Turns each cladding element read by LireElementsBardagesDepuisCsv into a closed contour
        /// object with a cladding label. Object numbers start at the project's first free object
        /// number and go up by one per element: with FreeNumber 5 and three elements, the contours
        /// are 5, 6 and 7.
        /// </summary>
        private void CreerBardagesDepuisCsv(string[] lignes)
        {
            var bardages = LireElementsBardagesDepuisCsv(lignes);
            // No cladding lines: nothing is created, though the type file has already been read.
            if (bardages.Count == 0)
                return;

            var objectsServer = _app.Project.Structure.Objects;
            var factory = _app.CmpntFactory;
            // Read once before the loop and then counted up locally instead of asking for
            // FreeNumber for each element.
            int objectNumber = objectsServer.FreeNumber;

            foreach (var elem in bardages)
            {
                // Points is the element's own list, so the closing point added below also changes
                // the ElementIn itself.
                var pts = elem.Points;
                // Closes the outline when there are more than two points and the last point is not
                // equal to the first within PointsEgaux's tolerance. Example: a square given as
                // four corners becomes five points, the last equal to the first; an outline whose
                // file already repeats the first point keeps its count.
                if (pts.Count > 2 && !PointsEgaux(pts[0], pts[pts.Count - 1]))
                    pts.Add(pts[0]);

                // Point arrays come from the component factory; a null result is turned into an
                // exception with a French message.
                var arr = (RobotOM.RobotPointsArray)factory.Create(IRobotComponentType.I_CT_POINTS_ARRAY);
                if (arr == null)
                    throw new Exception("Erreur lors de la création du tableau de points.");

                // Robot array positions are 1-based, hence i + 1 below, while pts is 0-based.
                arr.SetSize(pts.Count);
                for (int i = 0; i < pts.Count; i++)
                {
                    var p = pts[i];
                    arr.Set(i + 1, p.Item1, p.Item2, p.Item3);
                }

                // Creates the contour under the reserved number, then reads it back as an object
                // so its label can be set.
                objectsServer.CreateContour(objectNumber, arr);

                var contour = (RobotOM.IRobotObjObject)objectsServer.Get(objectNumber);
                // The fetched object is initialised, labelled, then updated, in that order.
                contour.Initialize();

                // AJOUT : label directionnel pour directionX/Y
                string typeUpper = elem.Type.ToUpperInvariant();
                string direction;
                // Only the three PANAN types, compared after upper-casing, get the Two-way
                // cladding label; every other cladding type gets Direction X. Both are label names
                // used as written.
                if (typeUpper == "PANAN70" || typeUpper == "PANAN100" || typeUpper == "PANAN150")
                {
                    direction = "Two-way"; // Bidirectionnel pour PANAN
                }
                else
                {
                    direction = "Direction X"; // Unidirectionnel pour autres types
                }
                contour.SetLabel(RobotOM.IRobotLabelType.I_LT_CLADDING, direction);
                contour.Update();

                // Next element takes the next object number; numbers are never reused within one
                // call.
                objectNumber++;
            }
        }

        /// <summary>
        /// Walks each line with the same token rules as CreerNoeudsDepuisListe: lines with fewer
        /// than five tokens, and triples that fail to parse or are NaN or infinite, are counted in
        /// erreurs and skipped rather than thrown. Any other exception is wrapped with the parsing
        /// message.
        /// </summary>
        public List<ElementIn> LireElementsDepuisCsv(string[] lignes)
        {
            var elements = new List<ElementIn>();
            int erreurs = 0;

            try
            {
                for (int iLigne = 0; iLigne < lignes.Length; iLigne++)
                {
                    string[] tokens = lignes[iLigne].Split(',');
                   
                    if (tokens.Length < 5)
                    {
                        erreurs++;
                        continue;
                    }

                   
                    // Coordinates start at token 2 and come in groups of three; the condition i +
                    // 2 < Length stops at the last complete triple. With 9 tokens the triples
                    // start at 2 and 5, and token 8 is ignored.
                    for (int i = 2; i + 2 < tokens.Length; i += 3)
                    {
                        
                        if (!double.TryParse(tokens[i], NumberStyles.Float, CultureInfo.InvariantCulture, out double x) ||
                            !double.TryParse(tokens[i + 1], NumberStyles.Float, CultureInfo.InvariantCulture, out double y) ||
                            !double.TryParse(tokens[i + 2], NumberStyles.Float, CultureInfo.InvariantCulture, out double z))
                        {
                            erreurs++;
                            continue;
                        }

                        if (double.IsNaN(x) || double.IsNaN(y) || double.IsNaN(z) || double.IsInfinity(x) || double.IsInfinity(y) || double.IsInfinity(z))
                        {
                            erreurs++;
                            continue;
                        }
                    }

                }

            }
            catch (Exception ex)
            {
                // Rethrows with the original exception kept as the inner exception.
                throw new Exception($"❌ Erreur lors du parsing : {ex.Message}", ex);
            }

           
            return elements;
        }

        /// <summary>
        /// Reads the cladding type list, then keeps only CSV lines whose type (token 1, trimmed,
        /// compared upper-cased) is in it. Numbers are read with Parse rather than TryParse, so a
        /// non-numeric id or coordinate throws and the whole read fails with the wrapped parsing
        /// message; no partial list is returned.
        /// </summary>
        public List<ElementIn> LireElementsBardagesDepuisCsv(string[] lignes)
        {
            var elements = new List<ElementIn>();
            try
            {
                // Charger types de bardages
                var typesBardage = new HashSet<string>(
                    File.ReadAllLines(cheminTypesBardages)
                        .Select(l => l.Trim().ToUpperInvariant())
                        .Where(l => !string.IsNullOrWhiteSpace(l))
                );

                foreach (var ligne in lignes)
                {
                    var tokens = ligne.Split(',');
                    // Needs at least two full triples after id and type and no partial triple: 8
                    // tokens is two points and 11 is three, while 9 or 10 tokens are skipped.
                    if (tokens.Length < 8 || (tokens.Length - 2) % 3 != 0)
                        continue;

                    // Parsed before the type filter, so any line that passes the length check with
                    // a non-integer first token throws, even if its type is not cladding.
                    int id = int.Parse(tokens[0]);
                    // The original spelling is kept in ElementIn.Type; only the filter uses the
                    // upper-cased form, and the cladding pass upper-cases again for its PANAN
                    // test.
                    string typeOriginal = tokens[1].Trim();
                    string typeUpper = typeOriginal.ToUpperInvariant();

                    if (!typesBardage.Contains(typeUpper))
                        continue;

                    var points = new List<(double, double, double)>();
                    // Thanks to the length check, i + 1 and i + 2 are always inside the array
                    // here.
                    for (int i = 2; i < tokens.Length; i += 3)
                    {
                        double x = double.Parse(tokens[i], CultureInfo.InvariantCulture);
                        double y = double.Parse(tokens[i + 1], CultureInfo.InvariantCulture);
                        double z = double.Parse(tokens[i + 2], CultureInfo.InvariantCulture);
                        points.Add((x, y, z));
                    }

                    var elem = new ElementIn
                    {
                        Id = id,
                        Type = typeOriginal,
                        Points = points
                    };
                    elements.Add(elem);
                }
            }
            catch (Exception ex)
            {
                throw new Exception($"❌ Erreur lors du parsing : {ex.Message}", ex);
            }
            return elements;
        }

        /// <summary>
        /// Per-axis comparison with a strict 0.0001 tolerance in the model's coordinate units.
        /// Example: (1.00005, 2, 3) equals (1, 2, 3), while (1.0002, 2, 3) does not. Equality is
        /// judged axis by axis, not by distance.
        /// </summary>
        private bool PointsEgaux((double, double, double) p1, (double, double, double) p2)
        {
            const double tol = 0.0001;
            return Math.Abs(p1.Item1 - p2.Item1) < tol &&
                   Math.Abs(p1.Item2 - p2.Item2) < tol &&
                   Math.Abs(p1.Item3 - p2.Item3) < tol;
        }
        /// <summary>
        /// First pass of the import: creates one Robot node for each distinct coordinate triple on
        /// every line, whatever the element type. A triple that does not parse, is NaN or infinite,
        /// or matches a node created earlier is skipped, as is a point whose creation throws; the
        /// loop goes on with the next triple. Example: two bars sharing an end point produce three
        /// nodes, not four.
        /// </summary>
        private void CreerNoeudsDepuisListe(string[] lignes)
        {
            int created = 0;
            int erreurs = 0;

            for (int iLigne = 0; iLigne < lignes.Length; iLigne++)
            {
                string[] tokens = lignes[iLigne].Split(',');
               
                // Fewer than five tokens cannot hold id, type and one full triple, so the line is
                // skipped.
                if (tokens.Length < 5)
                {
                    erreurs++;
                    continue;
                }

               
                for (int i = 2; i + 2 < tokens.Length; i += 3)
                {
                   
                    if (!double.TryParse(tokens[i], NumberStyles.Float, CultureInfo.InvariantCulture, out double x) ||
                        !double.TryParse(tokens[i + 1], NumberStyles.Float, CultureInfo.InvariantCulture, out double y) ||
                        !double.TryParse(tokens[i + 2], NumberStyles.Float, CultureInfo.InvariantCulture, out double z))
                    {
                        erreurs++;
                      
                        continue;
                    }
                    if (double.IsNaN(x) || double.IsNaN(y) || double.IsNaN(z) || double.IsInfinity(x) || double.IsInfinity(y) || double.IsInfinity(z))
                    {
                        erreurs++;
                        continue;
                    }
                    // A point within tolerance of a node already in noeuds is not created again,
                    // so joints shared between elements become one node.
                    int robotId = TrouverNoeudParCoordonnees(x, y, z);
                    if (robotId != -1)
                    {
                        erreurs++;
                        continue;
                    }
                    try
                    {
                        // CreateNode also records the node in noeuds, which is what lets the later
                        // passes find it by coordinates.
                        CreateNode(x, y, z);
                        created++;
                    }
                    catch
                    {
                        erreurs++;
                        //  Erreur nœud ignorée
                    }
                }

            }

        }

        /// <summary>
        /// Linear search of noeuds with PointsEgaux; returns the Robot number of the first node
        /// within tolerance, or -1 when none is. Each lookup costs one comparison per known node.
        /// Callers test the result with &gt; 0 or == -1.
        /// </summary>
        private int TrouverNoeudParCoordonnees(double x, double y, double z)
        {
            
            foreach (var n in noeuds)
            {
               
                if (PointsEgaux((n.X, n.Y, n.Z), (x, y, z)))
                {
                  
                    return n.RobotId;
                }
            }
           
            return -1;
        }
        /// <summary>
        /// Gives the node at the first point a support fixed only along one direction, whose angle
        /// is that of the plan vector (x2 - x1, y2 - y1) measured from global X. Only x and y are
        /// used; z has no effect. Support labels are named per rounded degree and created on first
        /// use. If Get does not yield a node for the first point, the method returns without
        /// change.
        /// </summary>
        private void CreerAppuiOriente(
            double x1, double y1, double z1,
            double x2, double y2, double z2,
            bool nonlineaire = false)
        {
            int robotId = TrouverNoeudParCoordonnees(x1, y1, z1);
            if (!(_nodes.Get(robotId) is IRobotNode rn))
                return;

            // Calcul de l’angle entre la barre et l’axe X (degrés)
            double dx = x2 - x1;
            double dy = y2 - y1;
            double angleRad = 0;
            double angleDeg = 0;

            // Ajout des cas manquants
            if (dx > 0 && dy < 0)
            {
                // Fourth quadrant: Atan gives a negative angle, so the degree value is shifted
                // into 0..360 while the radian value stays negative. Example: dx = 1, dy = -1
                // gives angleRad = -0.785 and angleDeg = 315.
                angleRad = Math.Atan(dy / dx);
                angleDeg = 360 + Math.Atan(dy / dx) * 180.0 / Math.PI;
            }
            else if (dx < 0 && dy < 0)
            {
                // Third quadrant: dy/dx is positive, so Atan lies in the first quadrant and π or
                // 180 is added. Example: dx = -1, dy = -1 gives Atan = π/4, angleRad = 5π/4 (3.93)
                // and angleDeg = 225.
                angleRad = Math.PI + Math.Atan(dy / dx);
                angleDeg = 180 + Math.Atan(dy / dx) * 180.0 / Math.PI;
            }
            else if (dx > 0 && dy > 0)
            {
                // First quadrant: Atan is already the angle. Example: dx = 2, dy = 1 gives 26.57°,
                // labelled 27.
                angleRad = Math.Atan(dy / dx);
                angleDeg = Math.Atan(dy / dx) * 180.0 / Math.PI;
            }
            else if (dx < 0 && dy > 0)
            {
                // Second quadrant: Atan is negative, and adding π or 180 lands between 90° and
                // 180°. Example: dx = -1, dy = 1 gives Atan = -π/4, angleRad = 3π/4 and angleDeg =
                // 135.
                angleRad = Math.PI + Math.Atan(dy / dx);
                angleDeg = 180 + Math.Atan(dy / dx) * 180.0 / Math.PI;
            }
            else if (dx == 0)
            {
                // Vertical in plan: ±π/2 in radians, but 90 or 270 in degrees, matching the 0..360
                // range the other branches give the label. With dx and dy both zero this branch is
                // taken and gives 270.
                angleRad = dy > 0 ? Math.PI / 2 : -Math.PI / 2;
                angleDeg = dy > 0 ? 90 : 270;
            }
            else if (dy == 0)
            {
                // Reached only with dy == 0 and dx non-zero, since dx == 0 was tested before: 0
                // for +X, and π or 180 for -X.
                angleRad = dx > 0 ? 0 : Math.PI;
                angleDeg = dx > 0 ? 0 : 180;
            }

            // Labels are keyed on this rounded value, so two directions that round to the same
            // degree share one label and its Alpha. Example: 44.6° and 45.4° both map to 45, and
            // whichever is processed first fixes Alpha.
            int angleLabel = (int)Math.Round(angleDeg);

            // Nom du label personnalisé
            string labelName = $"Appui simple {angleLabel}°/X";

            // Créer ou réutiliser un label orienté
            if (_labels.Get(IRobotLabelType.I_LT_NODE_SUPPORT, labelName) == null)
            {
                // Created only when no support label of this name exists yet; an existing label is
                // reused as it stands.
                var label = _labels.Create(IRobotLabelType.I_LT_NODE_SUPPORT, labelName);
                _labels.Create(IRobotLabelType.I_LT_BAR_RELEASE, "caca");
                // If the label data is not node support data, the method returns before storing
                // the label or applying it to the node.
                if (!(label.Data is IRobotNodeSupportData data))
                    return;
                // Only UX is fixed; the five other degrees of freedom are left free.
                data.UX = 1;        // 1 = bloqué, 0 = libre
                data.UY = 0;
                data.UZ = 0;
                data.RX = 0;
                data.RY = 0;
                data.RZ = 0;
                data.GlobalCoordSystem = true;  
                // Alpha receives the unrounded radian angle, not the rounded degree used in the
                // name.
                data.Alpha = angleRad;          // En radians                            

                // The configured label is stored before the node is labelled below by name.
                _labels.Store(label);
            }

            // Application du label au nœud
            try
            {
                // Any failure here is rethrown wrapped, which stops the pass that called this
                // method.
                rn.SetLabel(IRobotLabelType.I_LT_NODE_SUPPORT, labelName);
            }
            catch (Exception ex)
            {
                throw new Exception($"❌ Erreur application appui orienté : {ex.Message}", ex);
            }
        }


        /// <summary>
        /// Generic bar pass. Each line with at least 8 tokens is routed by its upper-cased type,
        /// tested in this order: MDS, AMLONG, AMCOURT, TRACCORD-DIAGO or TCOL-DIAGO, TPRACCORD,
        /// 25e27, then the longest matching name in _sectionsValides. The first matching branch
        /// takes the line, so a type holding two keys is handled only by the earlier one. Branches
        /// link nodes already in noeuds; a point without a node gives no bar. Bar numbers come from
        /// FreeNumber, with a scan from 1 as fallback.
        /// </summary>
        private void CreerBarresDepuisCsv(string[] lignes)
        {
            _app.Project.Preferences.SetCurrentDatabase(IRobotDatabaseType.I_DT_SECTIONS, "User");

            int created = 0; int erreurs = 0;

            foreach (var ligne in lignes)
            {
                var tokens = ligne.Split(',');
                // Fewer than 8 tokens cannot hold two points, so no bar can come from the line.
                if (tokens.Length < 8) continue;

                // Upper-cased once here; the MDS test below uses plain Contains, which is
                // case-sensitive, and relies on this.
                string type = tokens[1].Trim().ToUpperInvariant();

                // MDS : 2 poteaux à angle
                if (type.Contains("MDS"))
                {
                    // Needs four parsed points in tokens 2 to 13; bars run A to B and C to D, not
                    // between the two pairs.
                    if (tokens.Length >= 14 &&
                        double.TryParse(tokens[2], NumberStyles.Float, CultureInfo.InvariantCulture, out var xA1) &&
                        double.TryParse(tokens[3], NumberStyles.Float, CultureInfo.InvariantCulture, out var yA1) &&
                        double.TryParse(tokens[4], NumberStyles.Float, CultureInfo.InvariantCulture, out var zA1) &&
                        double.TryParse(tokens[5], NumberStyles.Float, CultureInfo.InvariantCulture, out var xB1) &&
                        double.TryParse(tokens[6], NumberStyles.Float, CultureInfo.InvariantCulture, out var yB1) &&
                        double.TryParse(tokens[7], NumberStyles.Float, CultureInfo.InvariantCulture, out var zB1) &&
                        double.TryParse(tokens[8], NumberStyles.Float, CultureInfo.InvariantCulture, out var xC1) &&
                        double.TryParse(tokens[9], NumberStyles.Float, CultureInfo.InvariantCulture, out var yC1) &&
                        double.TryParse(tokens[10], NumberStyles.Float, CultureInfo.InvariantCulture, out var zC1) &&
                        double.TryParse(tokens[11], NumberStyles.Float, CultureInfo.InvariantCulture, out var xD1) &&
                        double.TryParse(tokens[12], NumberStyles.Float, CultureInfo.InvariantCulture, out var yD1) &&
                        double.TryParse(tokens[13], NumberStyles.Float, CultureInfo.InvariantCulture, out var zD1))
                    {
                        int n1 = TrouverNoeudParCoordonnees(xA1, yA1, zA1);
                        int n2 = TrouverNoeudParCoordonnees(xB1, yB1, zB1);
                        int n3 = TrouverNoeudParCoordonnees(xC1, yC1, zC1);
                        int n4 = TrouverNoeudParCoordonnees(xD1, yD1, zD1);
                        // All four points must resolve to nodes; otherwise the whole line is
                        // dropped without a partial bar.
                        if (n1 > 0 && n2 > 0 && n3 > 0 && n4 > 0)
                        {
                            // A↔B, C↔D
                            for (int j = 0; j < 2; j++)
                            {
                                int nA = (j == 0) ? n1 : n3;
                                int nB = (j == 0) ? n2 : n4;
                                // FreeNumber gives the next free bar number; if it is not
                                // positive, the loop counts up from 1 to the first number for
                                // which Get returns null.
                                int freeId = _bars.FreeNumber;
                                if (freeId <= 0)
                                { freeId = 1; while (_bars.Get(freeId) != null) freeId++; }

                                _bars.Create(freeId, nA, nB);
                                created++;
                                var bar = _bars.Get(freeId) as IRobotBar;
                                // MDS bars get section lc and the ART-ART release, both by label
                                // name.
                                bar.SetLabel(IRobotLabelType.I_LT_BAR_SECTION, "lc");
                                bar.SetLabel(IRobotLabelType.I_LT_BAR_RELEASE, "ART-ART");
                            }
                            erreurs += 2;
                        }
                    }
                }
                else if (type.IndexOf("AMLONG", StringComparison.OrdinalIgnoreCase) >= 0)
                {
                    // AMLONG : appui + échelle premier point vers second point
                    int pointCount = (tokens.Length - 2) / 3;
                    // pointCount uses integer division, so a partial trailing triple is ignored:
                    // 12 tokens give 3 points and token 11 is dropped.
                    var points = new List<(double, double, double)>();
                    bool coordsOk = true;
                    // Parsing stops at the first bad triple, and coordsOk then blocks the whole
                    // line: no support and no bar.
                    for (int p = 0; p < pointCount; p++)
                    {
                        if (double.TryParse(tokens[2 + 3 * p], NumberStyles.Float, CultureInfo.InvariantCulture, out var x) &&
                            double.TryParse(tokens[3 + 3 * p], NumberStyles.Float, CultureInfo.InvariantCulture, out var y) &&
                            double.TryParse(tokens[4 + 3 * p], NumberStyles.Float, CultureInfo.InvariantCulture, out var z))
                        {
                            points.Add((x, y, z));
                        }
                        else
                        {
                            coordsOk = false;
                            break;
                        }
                    }

                    if (coordsOk && points.Count >= 2)
                    {


                        // The support sits on the first point, turned towards the second, and is
                        // set before any bar is made.
                        CreerAppuiOriente(points[0].Item1, points[0].Item2, points[0].Item3, points[1].Item1, points[1].Item2, points[1].Item3);

                        // 🔸 Création des barres entre tous les points dans l'ordre
                        for (int i = 0; i < points.Count - 1; i++)
                        {
                            // Chains consecutive points: n points give up to n - 1 bars, each with
                            // section Tube; a pair with a missing node is skipped and the chain
                            // goes on.
                            int nA = TrouverNoeudParCoordonnees(points[i].Item1, points[i].Item2, points[i].Item3);
                            int nB = TrouverNoeudParCoordonnees(points[i + 1].Item1, points[i + 1].Item2, points[i + 1].Item3);
                            if (nA > 0 && nB > 0)
                            {
                                int freeId = _bars.FreeNumber;
                                if (freeId <= 0)
                                {
                                    freeId = 1;
                                    while (_bars.Get(freeId) != null) freeId++;
                                }

                                _bars.Create(freeId, nA, nB);
                                created++;
                                if (_bars.Get(freeId) is IRobotBar bar)
                                    bar.SetLabel(IRobotLabelType.I_LT_BAR_SECTION, "Tube");
                            }
                        }
                        erreurs += points.Count - 1;
                    }
                }
                else if (type.IndexOf("AMCOURT", StringComparison.OrdinalIgnoreCase) >= 0)
                {
                    // AMCOURT : 1 paire de points seulement, le second point est un appui
                    int pointCount = (tokens.Length - 2) / 3;
                    var points = new List<(double, double, double)>();
                    bool coordsOk = true;
                    for (int p = 0; p < pointCount; p++)
                    {
                        if (double.TryParse(tokens[2 + 3 * p], NumberStyles.Float, CultureInfo.InvariantCulture, out var x) &&
                            double.TryParse(tokens[3 + 3 * p], NumberStyles.Float, CultureInfo.InvariantCulture, out var y) &&
                            double.TryParse(tokens[4 + 3 * p], NumberStyles.Float, CultureInfo.InvariantCulture, out var z))
                        {
                            points.Add((x, y, z));
                        }
                        else
                        {
                            coordsOk = false;
                            break;
                        }
                    }

                    // AMCOURT takes exactly two points; any other count, including three, makes no
                    // support and no bar. The support goes on the second point, oriented back
                    // towards the first, the reverse of AMLONG.
                    if (coordsOk && points.Count == 2)
                    {
                        // Création appui orienté sur le second point
                        CreerAppuiOriente(points[1].Item1, points[1].Item2, points[1].Item3, points[0].Item1, points[0].Item2, points[0].Item3);

                        int nA = TrouverNoeudParCoordonnees(points[0].Item1, points[0].Item2, points[0].Item3);
                        int nB = TrouverNoeudParCoordonnees(points[1].Item1, points[1].Item2, points[1].Item3);
                        // nA != nB skips the bar when both points fall on the same node within
                        // tolerance.
                        if (nA > 0 && nB > 0 && nA != nB)
                        {
                            int freeId = _bars.FreeNumber;
                            if (freeId <= 0)
                            {
                                freeId = 1;
                                while (_bars.Get(freeId) != null) freeId++;
                            }

                            _bars.Create(freeId, nA, nB);
                            created++;
                            if (_bars.Get(freeId) is IRobotBar bar)
                                bar.SetLabel(IRobotLabelType.I_LT_BAR_SECTION, "Tube");
                            erreurs++;
                        }
                    }
                }
                else if (type.IndexOf("TRACCORD-DIAGO", StringComparison.OrdinalIgnoreCase) >= 0 ||
                         type.IndexOf("TCOL-DIAGO", StringComparison.OrdinalIgnoreCase) >= 0)
                {
                    // Format : tokens[2..7] = A,B
                    if (double.TryParse(tokens[2], NumberStyles.Float, CultureInfo.InvariantCulture, out var xA) &&
                        double.TryParse(tokens[3], NumberStyles.Float, CultureInfo.InvariantCulture, out var yA) &&
                        double.TryParse(tokens[4], NumberStyles.Float, CultureInfo.InvariantCulture, out var zA) &&
                        double.TryParse(tokens[5], NumberStyles.Float, CultureInfo.InvariantCulture, out var xB) &&
                        double.TryParse(tokens[6], NumberStyles.Float, CultureInfo.InvariantCulture, out var yB) &&
                        double.TryParse(tokens[7], NumberStyles.Float, CultureInfo.InvariantCulture, out var zB))
                    {
                        // Only the first two points are used for the diagonal; further triples on
                        // the line are ignored. The bar gets section Tube.
                        int n1 = TrouverNoeudParCoordonnees(xA, yA, zA);
                        int n2 = TrouverNoeudParCoordonnees(xB, yB, zB);
                        if (n1 > 0 && n2 > 0)
                        {
                            int freeId = _bars.FreeNumber;
                            if (freeId <= 0)
                            {
                                freeId = 1; while (_bars.Get(freeId) != null) freeId++;
                            }

                            _bars.Create(freeId, n1, n2);
                            created++;
                            if (_bars.Get(freeId) is IRobotBar bar) bar.SetLabel(IRobotLabelType.I_LT_BAR_SECTION, "Tube");
                            erreurs++;
                        }
                    }
                }
                else if (type.IndexOf("TPRACCORD", StringComparison.OrdinalIgnoreCase) >= 0)
                {
                    // Same point reading as the AMLONG branch: integer division on the count, and
                    // the whole line rejected on a bad triple.
                    int pointCount = (tokens.Length - 2) / 3;
                    var points = new List<(double, double, double)>();
                    bool coordsOk = true;
                    for (int p = 0; p < pointCount; p++)
                    {
                        if (double.TryParse(tokens[2 + 3 * p], NumberStyles.Float, CultureInfo.InvariantCulture, out var x) &&
                            double.TryParse(tokens[3 + 3 * p], NumberStyles.Float, CultureInfo.InvariantCulture, out var y) &&
                            double.TryParse(tokens[4 + 3 * p], NumberStyles.Float, CultureInfo.InvariantCulture, out var z))
                        {
                            points.Add((x, y, z));
                        }
                        else
                        {
                            coordsOk = false;
                            break;
                        }
                    }

                    if (coordsOk && points.Count >= 2)
                    {

                        // The first point gets the support label Rotule if it has a node; the bars
                        // are then chained as for AMLONG, each with section Tube.
                        int robotId = TrouverNoeudParCoordonnees(points[0].Item1, points[0].Item2, points[0].Item3);
                        if (robotId > 0)
                        {
                            if (_nodes.Get(robotId) is IRobotNode node)
                                node.SetLabel(IRobotLabelType.I_LT_NODE_SUPPORT, "Rotule");
                        }

                        // 🔸 Barres entre tous les points consécutifs
                        for (int i = 0; i < points.Count - 1; i++)
                        {
                            int nA = TrouverNoeudParCoordonnees(points[i].Item1, points[i].Item2, points[i].Item3);
                            int nB = TrouverNoeudParCoordonnees(points[i + 1].Item1, points[i + 1].Item2, points[i + 1].Item3);
                            if (nA > 0 && nB > 0)
                            {
                                int freeId = _bars.FreeNumber;
                                if (freeId <= 0)
                                {
                                    freeId = 1;
                                    while (_bars.Get(freeId) != null) freeId++;
                                }

                                _bars.Create(freeId, nA, nB);

                                created++;
                                (_bars.Get(freeId) as IRobotBar).SetLabel(IRobotLabelType.I_LT_BAR_SECTION, "Tube");
                            }
                        }
                        erreurs += points.Count - 1;
                    }
                }
                else if (type.IndexOf("25e27", StringComparison.OrdinalIgnoreCase) >= 0)
                {

                    // 25e27 uses only the first two points and takes section 25m. It is tested
                    // before the last branch, where the set entry 25e would otherwise match this
                    // type.
                    if (double.TryParse(tokens[2], NumberStyles.Float, CultureInfo.InvariantCulture, out var xA) &&
                        double.TryParse(tokens[3], NumberStyles.Float, CultureInfo.InvariantCulture, out var yA) &&
                        double.TryParse(tokens[4], NumberStyles.Float, CultureInfo.InvariantCulture, out var zA) &&
                        double.TryParse(tokens[5], NumberStyles.Float, CultureInfo.InvariantCulture, out var xB) &&
                        double.TryParse(tokens[6], NumberStyles.Float, CultureInfo.InvariantCulture, out var yB) &&
                        double.TryParse(tokens[7], NumberStyles.Float, CultureInfo.InvariantCulture, out var zB))
                    {
                        int n1 = TrouverNoeudParCoordonnees(xA, yA, zA);
                        int n2 = TrouverNoeudParCoordonnees(xB, yB, zB);
                        if (n1 > 0 && n2 > 0)
                        {
                            int freeId = _bars.FreeNumber;
                            if (freeId <= 0)
                            {
                                freeId = 1; while (_bars.Get(freeId) != null) freeId++;
                            }

                            _bars.Create(freeId, n1, n2);
                            created++;
                            if (_bars.Get(freeId) is IRobotBar bar) bar.SetLabel(IRobotLabelType.I_LT_BAR_SECTION, "25m");
                            erreurs++;
                        }
                    }
                }
                else
                {
                    // Vérification d'une correspondance souple : le type doit contenir l'une des sections (IndexOf, insensible à la casse)
                    var secMatch = _sectionsValides.Where(sec => type.IndexOf(sec, StringComparison.OrdinalIgnoreCase) >= 0).OrderByDescending(sec => sec.Length).FirstOrDefault();
                    // When no listed name occurs in the type, the line makes no bar in this pass;
                    // a template pass may still handle it.
                    if (secMatch != null)
                    {
                        var secValide = secMatch;
                        // Format classique : tokens[2..7] = A,B
                        if (double.TryParse(tokens[2], NumberStyles.Float, CultureInfo.InvariantCulture, out var xA) &&
                            double.TryParse(tokens[3], NumberStyles.Float, CultureInfo.InvariantCulture, out var yA) &&
                            double.TryParse(tokens[4], NumberStyles.Float, CultureInfo.InvariantCulture, out var zA) &&
                            double.TryParse(tokens[5], NumberStyles.Float, CultureInfo.InvariantCulture, out var xB) &&
                            double.TryParse(tokens[6], NumberStyles.Float, CultureInfo.InvariantCulture, out var yB) &&
                            double.TryParse(tokens[7], NumberStyles.Float, CultureInfo.InvariantCulture, out var zB))
                        {
                            int n1 = TrouverNoeudParCoordonnees(xA, yA, zA);
                            int n2 = TrouverNoeudParCoordonnees(xB, yB, zB);
                            if (n1 > 0 && n2 > 0)
                            {
                                erreurs++;
                                try
                                {
                                    // Any failure from here on is rethrown wrapped and stops the
                                    // whole pass, unlike the node pass, which swallows per-node
                                    // errors.
                                    int freeId = _bars.FreeNumber; if (freeId <= 0) { freeId = 1; while (_bars.Get(freeId) != null) freeId++; }
                                    _bars.Create(freeId, n1, n2);
                                    created++;
                                    var bar = _bars.Get(freeId) as IRobotBar;
                                    // The label is the lower-cased set entry, not the type from
                                    // the file. Example: a type D10050-X matches d10050, gets
                                    // section d10050 and, since it starts with D, the ART-ART
                                    // release.
                                    string sectionNames = secValide.ToLowerInvariant();
                                  

                                    bar.SetLabel(IRobotLabelType.I_LT_BAR_SECTION, sectionNames);
                                    _labels.Create(IRobotLabelType.I_LT_BAR_RELEASE, "Noeud_EE_LIN");
                                    // Gérer en plus les articulations sur barres commençant par 'D'
                                    if (type.StartsWith("D", StringComparison.OrdinalIgnoreCase))
                                    {
                                        // Any type starting with D, whatever its section, gets the
                                        // ART-ART release.
                                        bar.SetLabel(IRobotLabelType.I_LT_BAR_RELEASE, "ART-ART");
                                    }
                                    // Types containing 25sr, which includes 25srf, get the Socle
                                    // support on the start node n1 only.
                                    if (type.IndexOf("25sr", StringComparison.OrdinalIgnoreCase) >= 0)
                                    {
                                        if (_nodes.Get(n1) is IRobotNode n)
                                            n.SetLabel(IRobotLabelType.I_LT_NODE_SUPPORT, "Socle");
                                    }
                                }
                                catch (Exception ex) { throw new Exception($"❌ Erreur création barre : {ex.Message}", ex); }
                            }

                        }
                    }
                }
            }
        }

        /// <summary>
        /// Template pass for FPA100 elements. For each line whose trimmed type is in the set below,
        /// ignoring case, it turns the triples into node numbers in file order, creating any node
        /// not yet known, then links fixed index pairs from the matching layout, each with its
        /// section. An index is a position among successfully parsed triples, so a bad triple
        /// shifts every later index down by one. Bars get the ALUM CHAUD material.
        /// </summary>
        private void CreerFPA100DepuisCsv(string[] lignes)
        {
            var typesFPA = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
            {
                "FPA100-Faitage_25",
                "FPA100-Poutre200",
                "FPA100-Poutre200_25",
                "FPA100-Poutre300",
                "FPA100-Poutre300_25",
                "FPA100-Poutre400",
                "FPA100-Poutre400_25",
                "FPA100-Cadre liaison",
                "FPA100-Cadre liaison_25",
                "FPA100-Embout de versant arrondi",
                "FPA100-Embout de versant arrondi_25",
                "FPA100-EMBOUT DE VERSANT",
                "FPA100-EMBOUT DE VERSANT_25"
            };

            foreach (var ligne in lignes)
            {
                // Blank lines are skipped before splitting; a line with fewer than two tokens has
                // no type.
                if (string.IsNullOrWhiteSpace(ligne)) continue;

                var tokens = ligne.Split(',');
                if (tokens.Length < 2) continue;

                string type = tokens[1].Trim();
                // The filter is exact on the trimmed type, ignoring case; the branches below then
                // choose a layout with Contains or Equals.
                if (!typesFPA.Contains(type)) continue;

                // Per-line holder: noeuds maps template index to Robot node number, and barres
                // collects (index, index, section) before anything is created in Robot.
                var structure = new
                {
                    noeuds = new List<int>(),
                    barres = new List<(int, int, string)>()
                };

                for (int i = 2; i + 2 < tokens.Length; i += 3)
                {
                    if (!double.TryParse(tokens[i], NumberStyles.Float, CultureInfo.InvariantCulture, out double x) ||
                        !double.TryParse(tokens[i + 1], NumberStyles.Float, CultureInfo.InvariantCulture, out double y) ||
                        !double.TryParse(tokens[i + 2], NumberStyles.Float, CultureInfo.InvariantCulture, out double z))
                        continue;

                    // Existing nodes are reused; a point with no node yet is created here, so this
                    // pass does not depend on the node pass having made every point.
                    int idx = TrouverNoeudParCoordonnees(x, y, z);
                    if (idx == -1)
                        idx = CreateNode(x, y, z);
                    structure.noeuds.Add(idx);
                }

                // Fewer than two nodes cannot form a bar, so the line is dropped.
                if (structure.noeuds.Count < 2)
                    continue;

                // Keeps only pairs whose two indices both exist in noeuds, so a line with fewer
                // points than the layout gets a partial frame rather than an exception.
                void AjouterBarres(IEnumerable<(int a, int b)> couples, string section)
                {
                    foreach (var (a, b) in couples)
                    {
                        if (a < structure.noeuds.Count && b < structure.noeuds.Count)
                            structure.barres.Add((a, b, section));
                    }
                }

                // Variantes de géométrie

                if (type.Contains("FPA100-Cadre liaison"))
                {
                    // Contains is ordinal and case-sensitive, so a layout is chosen only when the
                    // type's casing matches the text here; a type accepted by the set in other
                    // casing gets nodes but no bars. Contains also lets the _25 names share their
                    // base layout.
                    AjouterBarres(new[] {
            (0, 1), (1, 2), (2, 3), (3, 4), (4, 5),
            (6, 7), (7, 8), (8, 9), (9, 10), (10, 11)
        }, "fpa100c_mb");

                    // Cadre liaison expects twelve points: two chords 0–5 and 6–11, joined by two
                    // uprights and two diagonals.
                    AjouterBarres(new[] {
            (4, 10),
            (1, 7)
        }, "fpa100c_mt");

                    // Example: with only 10 points, (9,10), (10,11) and (4,10) are dropped,
                    // leaving (0,1) to (4,5), (6,7), (7,8), (8,9), (1,7), (2,8) and (3,9).
                    AjouterBarres(new[] {
            (2, 8), (3, 9)
        }, "fpa100c_di");
                }
                else if (type.Contains("FPA100-Embout de versant arrondi"))
                {
                    // The arrondi chord skips index 2, which is used only by the diagonal (2,10);
                    // fourteen points in all.
                    AjouterBarres(new[] {
            (0, 1), (1, 3), (3, 4), (4, 5), (5, 6),
            (6, 7), (7, 8), (8, 9), (9, 10), (10, 11), (11, 12), (12, 13)
        }, "fpa100mb");

                    AjouterBarres(new[] { (1, 12) }, "fpa100mt");
                    AjouterBarres(new[] { (2, 10) }, "fpa100di");
                }
                else if (type.Contains("FPA100-EMBOUT DE VERSANT"))
                {
                    // Chords 0–5 and 6–10, uprights 1–7 and 5–10, and one diagonal 2–9: eleven
                    // points in all.
                    AjouterBarres(new[] {
            (0, 1), (1, 2), (2, 3), (3, 4), (4, 5),
            (6, 7), (7, 8), (8, 9), (9, 10)
        }, "fpa100mb");

                    AjouterBarres(new[] {
            (1, 7), (5, 10)
        }, "fpa100mt");

                    AjouterBarres(new[] {
            (2, 9)
        }, "fpa100di");

                }
                else if (type.Contains("FPA100-Poutre400"))
                {
                    // Two fifteen-point chords, 0–14 and 15–29; the uprights pair index k with k +
                    // 15 at every third point from 1, and the diagonals run between them.
                    AjouterBarres(new[] {
            (0, 1), (1, 2), (2, 3), (3, 4), (4, 5), (5, 6), (6, 7), (7, 8), (8, 9), (9, 10),
            (10, 11), (11, 12), (12, 13), (13, 14),
            (15, 16), (16, 17), (17, 18), (18, 19), (19, 20), (20, 21), (21, 22), (22, 23), (23, 24), (24, 25),
            (25, 26), (26, 27), (27, 28), (28, 29)
        }, "fpa100mb");

                    AjouterBarres(new[] {
            (1, 16), (4, 19), (7, 22), (10, 25), (13, 28)
        }, "fpa100mt");

                    AjouterBarres(new[] {
            (2, 18), (6, 20), (8, 24), (12, 26)
        }, "fpa100di");
                }
                else if (type.Equals("FPA100-Faitage_25", StringComparison.OrdinalIgnoreCase))
                {
                    // Matched with Equals, so only the exact _25 name, in any casing, uses this
                    // layout; its chords are not in index order, for example 3 to 10 and 9 to 14.
                    AjouterBarres(new[] {
            (0, 1), (1, 2), (2, 3), (3, 10), (10, 11), (11, 12), (12, 13),
            (13, 15), (15, 16), (16, 17), (17, 23), (23, 25), (25, 26), (26, 27),
            (4, 5), (5, 6), (6, 7), (7, 8), (8, 9), (9, 14), (14, 18), (18, 19), (19, 20), (20, 21), (21, 22), (22, 24)
        }, "fpa100mb");

                    AjouterBarres(new[] {
            (1, 5), (13, 14), (26, 22)
        }, "fpa100mt");

                    AjouterBarres(new[] {
            (2, 7), (12, 9), (15, 18), (20, 25)
        }, "fpa100di");
                }
                else if (type.Contains("FPA100-Poutre200"))
                {
                    // Poutre200 and its _25 form: chords 0–8 and 9–17, with uprights from k to k +
                    // 9 at 1, 4 and 7.
                    AjouterBarres(new[] {
            (0, 1), (1, 2), (2, 3), (3, 4), (4, 5), (5, 6), (6, 7), (7, 8),
            (9, 10), (10, 11), (11, 12), (12, 13), (13, 14), (14, 15), (15, 16), (16, 17)
        }, "fpa100mb");

                    AjouterBarres(new[] {
            (1, 10), (4, 13), (7, 16)
        }, "fpa100mt");

                    AjouterBarres(new[] {
            (2, 12), (6, 14)
        }, "fpa100di");
                }
                else if (type.Contains("FPA100-Poutre300"))
                {
                    // Poutre300 and its _25 form: chords 0–11 and 12–23, with uprights from k to k
                    // + 12 at 1, 4, 7 and 10.
                    AjouterBarres(new[] {
            (0, 1), (1, 2), (2, 3), (3, 4), (4, 5), (5, 6), (6, 7), (7, 8), (8, 9), (9, 10), (10, 11),
            (12, 13), (13, 14), (14, 15), (15, 16), (16, 17), (17, 18), (18, 19), (19, 20), (20, 21), (21, 22), (22, 23)
        }, "fpa100mb");

                    AjouterBarres(new[] {
            (1, 13), (4, 16), (7, 19), (10, 22)
        }, "fpa100mt");

                    AjouterBarres(new[] {
            (2, 15), (6, 17), (8, 21)
        }, "fpa100di");
                }

                // Création des barres dans Robot avec label de section
                foreach (var (a, b, section) in structure.barres)
                {
                    // Each bar takes the current FreeNumber, and its index pair is turned into
                    // Robot node numbers through noeuds, in the order the pairs were added.
                    int barId = _bars.FreeNumber;
                    _bars.Create(barId, structure.noeuds[a], structure.noeuds[b]);
                    var bar = _bars.Get(barId) as IRobotBar;
                    if (bar != null)
                        bar.SetLabel(IRobotLabelType.I_LT_BAR_SECTION, section);
                    // Every FPA100 bar gets the material ALUM CHAUD by name.
                    bar.SetLabel(IRobotLabelType.I_LT_BAR_MATERIAL, "ALUM CHAUD");
                }
            }
        }

        /// <summary>
        /// FP35 template pass with the same steps as the FPA100 pass: type filter, node resolution
        /// in file order, then index-pair layouts with the bounds check. Sections are fp35mb,
        /// fp35mt and fp35di, and the material is ACIER E30. Every layout test uses Equals ignoring
        /// case, so each listed type maps to exactly one layout.
        /// </summary>
        private void CreerFP35DepuisCsv(string[] lignes)
        {
            var typesFP35 = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
            {
                "FP35 - FAITAGE TREILLIS 160",
                "FP35 - FAITAGE TREILLIS 127",
                "FP35 - Faitage 90",
                "CADRE DE LIAISON FP35 - 1M",
                "CADRE DE LIAISON FP35 - 2M",
                "CADRE DE LIAISON FP35 - 2.50M",
                "CADRE DE LIAISON FP35 - 3M",
                "FP35 - POUTRE2",
                "FP35 - POUTRE3",
                "FP35 - POUTRE4"
            };

            foreach (var ligne in lignes)
            {
                if (string.IsNullOrWhiteSpace(ligne)) continue;

                var tokens = ligne.Split(',');
                if (tokens.Length < 2) continue;

                string type = tokens[1].Trim();
                if (!typesFP35.Contains(type)) continue;

                var structure = new
                {
                    noeuds = new List<int>(),
                    barres = new List<(int, int, string)>()
                };

                // Triple indexing and skipping as in the FPA100 pass: a bad triple is dropped and
                // later points move down one index.
                for (int i = 2; i + 2 < tokens.Length; i += 3)
                {
                    if (!double.TryParse(tokens[i], NumberStyles.Float, CultureInfo.InvariantCulture, out double x) ||
                        !double.TryParse(tokens[i + 1], NumberStyles.Float, CultureInfo.InvariantCulture, out double y) ||
                        !double.TryParse(tokens[i + 2], NumberStyles.Float, CultureInfo.InvariantCulture, out double z))
                        continue;

                    int idx = TrouverNoeudParCoordonnees(x, y, z);
                    if (idx == -1)
                        idx = CreateNode(x, y, z);
                    structure.noeuds.Add(idx);
                }

                if (structure.noeuds.Count < 2)
                    continue;

                void AjouterBarres(IEnumerable<(int a, int b)> couples, string section)
                {
                    foreach (var (a, b) in couples)
                    {
                        if (a < structure.noeuds.Count && b < structure.noeuds.Count)
                            structure.barres.Add((a, b, section));
                    }
                }

                if (type.Equals("FP35 - FAITAGE TREILLIS 160", StringComparison.OrdinalIgnoreCase))
                {
                    // TREILLIS 160: chords 0–6 and 7–14, with uprights at 1, 3 and 5 and two
                    // diagonals meeting at 10.
                    AjouterBarres(new[] {
                        (0, 1), (1, 2), (2, 3), (3, 4), (4, 5), (5, 6),
                        (7, 8), (8, 9), (9, 10), (10, 11), (11, 12), (12, 13), (13, 14)
                    }, "fp35mb");

                    AjouterBarres(new[] {
                        (1, 8), (5, 12), (3, 10)
                    }, "fp35mt");


                    AjouterBarres(new[] {
                        (1, 10), (5, 10)
                    }, "fp35di");

                }

                // FP35 - FAITAGE TREILLIS 127
                if (type.Equals("FP35 - FAITAGE TREILLIS 127", StringComparison.OrdinalIgnoreCase))
                {
                    // TREILLIS 127: chords 0–10 and 11–19; the diagonals meet in pairs at nodes 14
                    // and 15.
                    AjouterBarres(new[] {
                        (0, 1), (1, 2), (2, 3), (3, 4), (4, 5), (5, 6), (6, 7), (7, 8), (8, 9), (9, 10),
                        (11, 12), (12, 13), (13, 14), (14, 15), (15, 16), (16, 17), (17, 18), (18, 19)
                    }, "fp35mb");

                    AjouterBarres(new[] {
                        (1, 12), (9, 17), (3, 14), (7, 15)
                    }, "fp35mt");

                    AjouterBarres(new[] {
                        (1, 14), (5, 14), (5, 15), (9, 15)
                    }, "fp35di");

                }

                // FP35 - Faitage 90
                if (type.Equals("FP35 - Faitage 90", StringComparison.OrdinalIgnoreCase))
                {
                    // Faitage 90: the same first chord as TREILLIS 127, but the second chord stops
                    // at 18.
                    AjouterBarres(new[] {
                        (0, 1), (1, 2), (2, 3), (3, 4), (4, 5), (5, 6), (6, 7), (7, 8), (8, 9), (9, 10),
                        (11, 12), (12, 13), (13, 14), (14, 15), (15, 16), (16, 17), (17, 18)
                    }, "fp35mb");

                    AjouterBarres(new[] {
                        (1, 12), (3, 14), (7, 15), (9, 15)
                    }, "fp35mt");

                    AjouterBarres(new[] {
                        (9, 17), (1, 14), (5, 14), (5, 15)
                    }, "fp35di");
                }
                // CADRE DE LIAISON ONE M
                if (type.Equals("CADRE DE LIAISON FP35 - 1M", StringComparison.OrdinalIgnoreCase))
                {
                    // 1M frame: two three-bar chords, 0–3 and 4–7, with points 8 and 9 joined to
                    // both chords and to each other.
                    AjouterBarres(new[] { (0, 1), (1, 2), (2, 3), (4, 5), (5, 6), (6, 7) }, "fp35mb");
                    AjouterBarres(new[] { (1, 8), (5, 8), (2, 9), (6, 9) }, "fp35mt");
                    AjouterBarres(new[] { (8, 9) }, "fp35di");
                }

                // CADRE DE LIAISON TWO M
                if (type.Equals("CADRE DE LIAISON FP35 - 2M", StringComparison.OrdinalIgnoreCase))
                {
                    // 2M frame: index 3 ends the first chord and 6 starts the second; points 4 and
                    // 5 link them through uprights, and the diagonals run to 8.
                    AjouterBarres(new[] { (0, 1), (1, 2), (2, 3), (6, 7), (7, 8), (8, 9), (9, 10) }, "fp35mb");
                    AjouterBarres(new[] { (1, 4), (4, 7), (2, 5), (5, 9) }, "fp35mt");
                    AjouterBarres(new[] { (4, 8), (5, 8) }, "fp35di");
                }

                // CADRE DE LIAISON TWO-FIVE M
                if (type.Equals("CADRE DE LIAISON FP35 - 2.50M", StringComparison.OrdinalIgnoreCase))
                {
                    // 2.50M frame: chords 0–3 and 4–8, with both diagonals meeting at 6.
                    AjouterBarres(new[] { (0, 1), (1, 2), (2, 3), (4, 5), (5, 6), (6, 7), (7, 8) }, "fp35mb");
                    AjouterBarres(new[] { (1, 5), (2, 7) }, "fp35mt");
                    AjouterBarres(new[] { (1, 6), (2, 6) }, "fp35di");
                }

                // CADRE DE LIAISON THREE M
                if (type.Equals("CADRE DE LIAISON FP35 - 3M", StringComparison.OrdinalIgnoreCase))
                {
                    // 3M frame: like 2M, but the second chord runs 6–11, the upright from 5 goes
                    // to 10 and the diagonals go 4–8 and 5–9.
                    AjouterBarres(new[] { (0, 1), (1, 2), (2, 3), (6, 7), (7, 8), (8, 9), (9, 10), (10, 11) }, "fp35mb");
                    AjouterBarres(new[] { (1, 4), (4, 7), (2, 5), (5, 10) }, "fp35mt");
                    AjouterBarres(new[] { (4, 8), (5, 9) }, "fp35di");
                }

                // FP35 - POUTRE2
                if (type.Equals("FP35 - POUTRE2", StringComparison.OrdinalIgnoreCase))
                {
                    // POUTRE2: chords 0–6 and 7–15, uprights from 1, 3 and 5 to 8, 11 and 14, and
                    // V-shaped diagonals into 9 and 12.
                    AjouterBarres(new[] {
                        (0, 1), (1, 2), (2, 3), (3, 4), (4, 5), (5, 6),
                        (7, 8), (8, 9), (9, 10), (10, 11), (11, 12), (12, 13), (13, 14), (14, 15)
                    }, "fp35mb");

                    AjouterBarres(new[] {
                        (1, 8), (3, 11), (5, 14)
                    }, "fp35mt");

                    AjouterBarres(new[] {
                        (1, 9), (3, 9), (3, 12), (5, 12)
                    }, "fp35di");

                }

                // FP35 - POUTRE3
                if (type.Equals("FP35 - POUTRE3", StringComparison.OrdinalIgnoreCase))
                {
                    // POUTRE3: chords 0–8 and 9–20; the pair (14, 5) is written in reverse order,
                    // which only swaps that bar's start and end nodes.
                    AjouterBarres(new[] {
                        (0, 1), (1, 2), (2, 3), (3, 4), (4, 5), (5, 6), (6, 7), (7, 8),
                        (9, 10), (10, 11), (11, 12), (12, 13), (13, 14), (14, 15), (15, 16), (16, 17), (17, 18), (18, 19), (19, 20)
                    }, "fp35mb");

                    AjouterBarres(new[] {
                        (1, 10), (3, 13), (5, 16), (7, 19)
                    }, "fp35mt");

                    AjouterBarres(new[] {
                        (1, 11), (3, 11), (3, 14), (14, 5), (5, 17), (7, 17)
                    }, "fp35di");

                }

                // FP35 - POUTRE4
                if (type.Equals("FP35 - POUTRE4", StringComparison.OrdinalIgnoreCase))
                {
                    // POUTRE4: chords 0–10 and 11–25, with five uprights and eight diagonals
                    // zig-zagging between points 1 and 9.
                    AjouterBarres(new[] {
                        (0, 1), (1, 2), (2, 3), (3, 4), (4, 5), (5, 6), (6, 7), (7, 8), (8, 9), (9, 10),
                        (11, 12), (12, 13), (13, 14), (14, 15), (15, 16), (16, 17), (17, 18), (18, 19), (19, 20), (20, 21), (21, 22), (22, 23), (23, 24), (24, 25)
                    }, "fp35mb");

                    AjouterBarres(new[] {
                        (1, 12), (3, 15), (5, 18), (7, 21), (9, 24)
                    }, "fp35mt");

                    AjouterBarres(new[] {
                        (1, 13), (13, 3), (3, 16), (5, 16), (5, 19), (7, 19), (7, 22), (9, 22)
                    }, "fp35di");

                }

                // Création effective des barres
                foreach (var (a, b, section) in structure.barres)
                {
                    // Section and material are set only when Get returns a bar and the section
                    // name is not blank.
                    int barId = _bars.FreeNumber;
                    _bars.Create(barId, structure.noeuds[a], structure.noeuds[b]);
                    if (_bars.Get(barId) is IRobotBar bar && !string.IsNullOrWhiteSpace(section))
                    {
                        bar.SetLabel(IRobotLabelType.I_LT_BAR_SECTION, section);
                        bar.SetLabel(IRobotLabelType.I_LT_BAR_MATERIAL, "ACIER E30");

                    }
                }
            }
        }

        /// <summary>
        /// Console pass for the 25co types, with the same flow as the other template passes. The
        /// frame bars are lc, the bracing is 25co1 or 25co2, and two p variants add 25m bars. The
        /// material is ACIER E30.
        /// </summary>
        private void CreerConsolesDepuisCsv(string[] lignes)
        {
            _app.Project.Preferences.SetCurrentDatabase(IRobotDatabaseType.I_DT_SECTIONS, "User");

            var typesConsoles = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
{
    "25co30",
    "25co35p",
    "25co50",
    "25co70",
    "25co70p",
    "25co100"
};

            foreach (var ligne in lignes)
            {
                if (string.IsNullOrWhiteSpace(ligne)) continue;

                var tokens = ligne.Split(',');
                if (tokens.Length < 2) continue;

                string type = tokens[1].Trim();
                if (!typesConsoles.Contains(type)) continue;

                var structure = new
                {
                    noeuds = new List<int>(),
                    barres = new List<(int, int, string)>()
                };

                for (int i = 2; i + 2 < tokens.Length; i += 3)
                {
                    if (!double.TryParse(tokens[i], NumberStyles.Float, CultureInfo.InvariantCulture, out double x) ||
                        !double.TryParse(tokens[i + 1], NumberStyles.Float, CultureInfo.InvariantCulture, out double y) ||
                        !double.TryParse(tokens[i + 2], NumberStyles.Float, CultureInfo.InvariantCulture, out double z))
                        continue;

                    int idx = TrouverNoeudParCoordonnees(x, y, z);
                    if (idx == -1)
                        idx = CreateNode(x, y, z);
                    structure.noeuds.Add(idx);
                }

                if (structure.noeuds.Count < 2)
                    continue;

                void AjouterBarres(IEnumerable<(int a, int b)> couples, string section)
                {
                    foreach (var (a, b) in couples)
                    {
                        if (a < structure.noeuds.Count && b < structure.noeuds.Count)
                            structure.barres.Add((a, b, section));
                    }
                }

                // 25co30 needs four points. With only three, (1,3) fails the bounds check and only
                // the two lc bars (0,1) and (1,2) are made.
                if (type.Equals("25co30", StringComparison.OrdinalIgnoreCase))
                {
                    AjouterBarres(new[] { (0, 1), (1, 2) }, "lc");
                    AjouterBarres(new[] { (1, 3) }, "25co1");
                }
                else if (type.Equals("25co35p", StringComparison.OrdinalIgnoreCase))
                {
                    AjouterBarres(new[] { (0, 1), (1, 2) }, "lc");
                    AjouterBarres(new[] { (1, 3) }, "25co1");
                    // The p variant adds an extra 25m member, here from point 2 to point 4.
                    AjouterBarres(new[] { (2, 4) }, "25m");
                }
                else if (type.Equals("25co50", StringComparison.OrdinalIgnoreCase))
                {
                    AjouterBarres(new[] { (0, 1), (1, 2), (2, 3) }, "lc");
                    AjouterBarres(new[] { (2, 4), (1, 4) }, "25co2");
                }
                else if (type.Equals("25co70", StringComparison.OrdinalIgnoreCase))
                {
                    AjouterBarres(new[] { (0, 1), (1, 2), (2, 3) }, "lc");
                    AjouterBarres(new[] { (1, 4), (2, 4), (4, 5) }, "25co2");
                }
                else if (type.Equals("25co70p", StringComparison.OrdinalIgnoreCase))
                {
                    AjouterBarres(new[] { (0, 1), (1, 2), (2, 3) }, "lc");
                    // 25co70p reads nine points (indices up to 8): (6,7) is bracing, and point 3
                    // links to 7 and 8 with 25m bars.
                    AjouterBarres(new[] { (1, 4), (2, 4), (4, 5), (6, 7) }, "25co2");
                    AjouterBarres(new[] { (3, 8), (3, 7) }, "25m");
                }
                else if (type.Equals("25co100", StringComparison.OrdinalIgnoreCase))
                {
                    AjouterBarres(new[] { (0, 1), (1, 2) }, "lc");
                    AjouterBarres(new[] { (1, 3), (3, 4), (2, 3) }, "25co2");
                }

                // Création des barres
                foreach (var (a, b, section) in structure.barres)
                {
                    int barId = _bars.FreeNumber;
                    _bars.Create(barId, structure.noeuds[a], structure.noeuds[b]);
                    if (_bars.Get(barId) is IRobotBar bar && !string.IsNullOrWhiteSpace(section))
                    {
                        bar.SetLabel(IRobotLabelType.I_LT_BAR_SECTION, section);
                        bar.SetLabel(IRobotLabelType.I_LT_BAR_MATERIAL, "ACIER E30");
                    }
                }
            }
        }

        /// <summary>
        /// The only place nodes are created. It takes the project's next free node number, creates
        /// the node there and records it in noeuds under the same number, so later coordinate
        /// lookups return it, then returns that number. It does not check for an existing node at
        /// the point; callers do that first.
        /// </summary>
        private int CreateNode(double x, double y, double z)
        {
            int id = _nodes.FreeNumber;
            //  Création dans Robot (pas besoin d’out ici)
            _nodes.Create(id, x, y, z);

            // Création dans la liste locale
            Node n = new Node(x, y, z, id);
            n.RobotId = id; 
            noeuds.Add(n);

            return id; 
        }

        /// <summary>
        /// Template pass for the 25p types, with the same node and bounds handling as the other
        /// template passes and ACIER E30 material. Here the tests are separate ifs and use Contains
        /// for all but 25p100, so 25p140SN uses the 25p140 layout, and the SN forms of 400, 500 and
        /// 600 share their base layout.
        /// </summary>
        private void CreerPFDepuisCsv(string[] lignes)
        {
            var typesPieceFutee = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
{
    "25p100",
    "25p140",
    "25p140SN",
    "25p400",
    "25p400SN",
    "25p500",
    "25p500SN",
    "25p600",
    "25p600SN"
};

            foreach (var ligne in lignes)
            {
                if (string.IsNullOrWhiteSpace(ligne)) continue;

                var tokens = ligne.Split(',');
                if (tokens.Length < 2) continue;

                string type = tokens[1].Trim();
                if (!typesPieceFutee.Contains(type)) continue;

                var structure = new
                {
                    noeuds = new List<int>(),
                    barres = new List<(int, int, string)>()
                };

                for (int i = 2; i + 2 < tokens.Length; i += 3)
                {
                    if (!double.TryParse(tokens[i], NumberStyles.Float, CultureInfo.InvariantCulture, out double x) ||
                        !double.TryParse(tokens[i + 1], NumberStyles.Float, CultureInfo.InvariantCulture, out double y) ||
                        !double.TryParse(tokens[i + 2], NumberStyles.Float, CultureInfo.InvariantCulture, out double z))
                        continue;

                    int idx = TrouverNoeudParCoordonnees(x, y, z);
                    if (idx == -1)
                        idx = CreateNode(x, y, z);
                    structure.noeuds.Add(idx);
                }

                if (structure.noeuds.Count < 2)
                    continue;

                void AjouterBarres(IEnumerable<(int a, int b)> couples, string section)
                {
                    foreach (var (a, b) in couples)
                    {
                        if (a < structure.noeuds.Count && b < structure.noeuds.Count)
                            structure.barres.Add((a, b, section));
                    }
                }

                // 25p100 is matched with Equals and uses a three-bar lc chord, plus 25pt members
                // among points 1, 2 and 4 to 9.
                if (type.Equals("25p100", StringComparison.OrdinalIgnoreCase)) { 

                
                    AjouterBarres(new[] { (0, 1), (1, 2), (2, 3)},"lc");
                    AjouterBarres(new[] { (4, 5), (8, 9), (1, 6), (5, 6), (2, 7), (7, 8), (6, 7) }, "25pt");
                }
                if (type.Contains("25p140")) {


                    // Chord 0–9 in lc32 and a second member set from 10 to 19 in 25pt2, tied to
                    // points 1 to 8 through points 12 to 17.
                    AjouterBarres(new[] { (0, 1), (1, 2), (2, 3), (3, 4),
                    (4, 5), (5, 6), (6, 7), (7, 8), (8, 9)}, "lc32");
                    AjouterBarres(new[] { (10, 11), (11, 12), (12, 13), (13, 16), (16, 17), (17, 18), (18, 19),
                    (1, 12), (2, 13), (3, 14), (4, 14), (5, 15), (6, 15), (7, 16), (8, 17),
                    (13, 14), (15, 16)}, "25pt2");
                }
                if (type.Contains("25p400")) {
                    // 25p400, 500 and 600 share one layout. It has chords 0–16 and 17–33, a link
                    // from 8 to 25 and 34, and uprights pairing k with k + 17. Index 8 is skipped
                    // among the uprights because 8 to 25 is already an lc32 member. The full
                    // layout needs 35 points.
                    AjouterBarres(new[] { (0, 1), (1, 2), (2, 3), (3, 4), (4, 5), (5, 6), (6, 7), (7, 8), (8, 9), (9, 10), (10, 11), (11, 12), (12, 13), (13, 14), (14, 15), (15, 16),
                    (17, 18), (18, 19), (19, 20), (20, 21), (21, 22), (22, 23), (23, 24), (24, 25), (25, 26), (26, 27), (27, 28),(28, 29),(29, 30),(30, 31), (31, 32), (32, 33) }, "lc32");
                    AjouterBarres(new[] { (8, 25), (8, 34) }, "lc32");
                    AjouterBarres(new[] {(1, 18), (2, 19), (3, 20), (4, 21), (5, 22), (6, 23), (7, 24), (9, 26), (10, 27), (11, 28), (12, 29), (13, 30), (14, 31), (15, 32) }, "25pft");  
                }
                if (type.Contains("25p500"))
                {

                    // Same pairs and sections as the 25p400 layout.
                    AjouterBarres(new[] { (0, 1), (1, 2), (2, 3), (3, 4), (4, 5), (5, 6), (6, 7), (7, 8), (8, 9), (9, 10), (10, 11), (11, 12), (12, 13), (13, 14), (14, 15), (15, 16),
                    (17, 18), (18, 19), (19, 20), (20, 21), (21, 22), (22, 23), (23, 24), (24, 25), (25, 26), (26, 27), (27, 28),(28, 29),(29, 30),(30, 31), (31, 32), (32, 33)}, "lc32");
                    AjouterBarres(new[] { (8, 25), (8, 34) }, "lc32");
                    AjouterBarres(new[] { (1, 18), (2, 19), (3, 20), (4, 21), (5, 22), (6, 23), (7, 24), (9, 26), (10, 27), (11, 28), (12, 29), (13, 30), (14, 31), (15, 32) }, "25pft");
                }
                if (type.Contains("25p600"))
                {

                    // Same pairs and sections as the 25p400 layout.
                    AjouterBarres(new[] { (0, 1), (1, 2), (2, 3), (3, 4), (4, 5), (5, 6), (6, 7), (7, 8), (8, 9), (9, 10), (10, 11), (11, 12), (12, 13), (13, 14), (14, 15), (15, 16),
                    (17, 18), (18, 19), (19, 20), (20, 21), (21, 22), (22, 23), (23, 24), (24, 25), (25, 26), (26, 27), (27, 28),(28, 29),(29, 30),(30, 31), (31, 32), (32, 33)}, "lc32");
                    AjouterBarres(new[] { (8, 25), (8, 34) }, "lc32");
                    AjouterBarres(new[] { (1, 18), (2, 19), (3, 20), (4, 21), (5, 22), (6, 23), (7, 24), (9, 26), (10, 27), (11, 28), (12, 29), (13, 30), (14, 31), (15, 32) }, "25pft");
                }

              
                    foreach (var (a, b, section) in structure.barres)
                {
                    int barId = _bars.FreeNumber;
                    _bars.Create(barId, structure.noeuds[a], structure.noeuds[b]);
                    if (_bars.Get(barId) is IRobotBar bar && !string.IsNullOrWhiteSpace(section))
                    {
                        bar.SetLabel(IRobotLabelType.I_LT_BAR_SECTION, section);
                        bar.SetLabel(IRobotLabelType.I_LT_BAR_MATERIAL, "ACIER E30");

                    }
                }
            }
        }
        /// <summary>
        /// One cladding element as read from the CSV: the file id, the type name in its original
        /// casing, and its points in file order. The cladding pass may extend the points with a
        /// closing point.
        /// </summary>
        public class ElementIn
        {
            public int Id;                      
            public string Type;                 
            public List<(double, double, double)> Points = new List<(double, double, double)>();
        }


        /// <summary>
        /// Local record of a Robot node: the coordinates it was created at and its Robot number,
        /// used for tolerance lookups.
        /// </summary>
        public class Node
        {
            public double X { get; set; }
            public double Y { get; set; }
            public double Z { get; set; }
            /// <summary>
            /// The number passed to the node server's Create; TrouverNoeudParCoordonnees returns
            /// it.
            /// </summary>
            public int RobotId { get; set; }



            public Node(double x, double y, double z, int id)
            {
                X = x;
                Y = y;
                Z = z;
                RobotId = id;
            }
        }
    }
}
