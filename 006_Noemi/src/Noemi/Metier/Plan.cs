/*
 * Plan places named blocks and writes each one to up to three outputs: the DXF writer ecrireDxf,
 * the CSV document docRvt and the CSV document docSkp. The public AddEntity overloads build a
 * PointInsert, Mur or Cuve from raw coordinates and pass it to the private AddEntityDXF,
 * AddEntityRVT and AddEntitySKP methods. The block-name fields, heights, angleVario and cale are
 * shared settings read at insert time, so they must be set (for example through the setAmar...
 * methods) before matching blocks are added. The RVT path renames and moves blocks on a deep copy
 * of the point, while the SKP path uses the point as given. ClearDocuments empties both CSV
 * documents but leaves ecrireDxf alone.
 */
using Noemi.DXF;
using Noemi.Export;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Forms;

namespace Noemi.Metier
{
    public class Plan
    {
        /// <summary>
        /// Not created by the constructor: it must be assigned before any call that reaches
        /// AddEntityDXF, or that call throws a NullReferenceException.
        /// </summary>
        public om_CreaDxf ecrireDxf;       
        public DocumentCSV_rvt docRvt;
        public DocumentCSV_skp docSkp;

        /// <summary>
        /// Settings substituted when a generic embase, fourche, amarrage or variopan block is
        /// added. AddEntityRVT and AddEntitySKP read them on each call, so changing them later only
        /// affects later inserts.
        /// </summary>
        public string Bloc_Embase;
        public float h_Embase;
        public string Bloc_Amarrage_Long;
        public string Bloc_Amarrage_Court;
        public string Bloc_Fourche;
        public float h_Fourche;
        public float angleVario;

        /// <summary>
        /// hauteurCale offsets the embase insert height and is subtracted from h_Embase for the
        /// written parameter; blocCale names the extra cale block placed at the base point.
        /// </summary>
        public Cale cale = new Cale();

        public Plan()
        {
            this.docRvt = new DocumentCSV_rvt();
            this.docSkp = new DocumentCSV_skp();

        }

        /// <summary>
        /// Angle defaults to 0 and no mirror flag is set here; the point goes to all three outputs.
        /// </summary>
        public void AddEntity(string bloc, float px, float py, float pz, float angle = 0)
        {
            PointInsert p = new PointInsert();
            p.X = px;
            p.Y = py;
            p.Z = pz;
            p.angle = angle;

            AddEntity(bloc, p);
        }

        /// <summary>
        /// A wall is written to DXF with its dimensions and to SKP only when bloc is exactly
        /// "BlockMur"; nothing goes to docRvt.
        /// </summary>
        public void AddMur(string bloc, float px, float py, float pz, float longueur, float largeur, float hauteur)
        {
            PointInsert p = new PointInsert();
            p.X = px;
            p.Y = py;
            p.Z = pz;

            Mur m = new Mur();
            m.pointInsert = p;
            m.hauteur = hauteur;
            m.longueur = longueur;
            m.largeur = largeur;
            AddEntity(bloc, m);
        }
        /// <summary>
        /// A tank reaches docSkp only when bloc is exactly "BlockCuve"; any other name writes
        /// nothing at all, and no DXF or RVT output is made.
        /// </summary>
        public void AddCuve(string bloc, float px, float py, float pz, float diametre, float hauteur)
        {
            PointInsert p = new PointInsert();
            p.X = px;
            p.Y = py;
            p.Z = pz;

            Cuve m = new Cuve();
            m.pointInsert = p;
            m.hauteur = hauteur;
            m.diametre = diametre;
            AddEntity(bloc, m);
        }

        /// <summary>
        /// Same as the first overload but carries the three mirror flags, which DXF, RVT and SKP
        /// each receive.
        /// </summary>
        public void AddEntity(string bloc, float px, float py, float pz, float angle, bool mx, bool my = false, bool mz = false)
        {
            PointInsert p = new PointInsert();
            p.X = px;
            p.Y = py;
            p.Z = pz;
            p.angle = angle;
            p.mirrorX = mx;
            p.mirrorY = my;
            p.mirrorZ = mz;
            AddEntity(bloc, p);
        }
         
        public void AddEntity(string bloc, Mur mur)
        {
            AddEntityDXF(bloc, mur);

            if (bloc.Equals("BlockMur"))
            {
                buildMurSKP(bloc, mur);
            }
        }
        public void AddEntity(string bloc, Cuve cuve)
        {
            if (bloc.Equals("BlockCuve"))
            {
                buildCuveSKP(bloc, cuve);
            }
        }

        /// <summary>
        /// The same point object goes to all three writers; AddEntityRVT changes only its own deep
        /// copy, so the SKP insert keeps the original values.
        /// </summary>
        public void AddEntity(string bloc, PointInsert point)
        {
            AddEntityDXF(bloc, point);
            AddEntityRVT(bloc, point);
            AddEntitySKP(bloc, point);
        }

        /// <summary>
        /// layerName becomes the DXF layer of the insert, and rvtFiltre is passed to docRvt as the
        /// millsView argument.
        /// </summary>
        public void AddEntity(string bloc, PointInsert point, string layerName, string rvtFiltre)
        {
            AddEntityDXF(bloc, point, layerName);
            AddEntityRVT(bloc, point, rvtFiltre);
            AddEntitySKP(bloc, point);
        }

        /// <summary>
        /// bloc must contain '#': the RVT row uses only the part before it (e.g. "ABC#2" gives
        /// "ABC"), while DXF and SKP get the full name. Without '#', IndexOf returns -1 and
        /// Substring throws ArgumentOutOfRangeException.
        /// </summary>
        public void addEntityTubeCollier(string bloc, PointInsert point, double longueurLiaisonTubeCollier, double hauteurLiaisonTubeCollier)
        {
            AddEntityDXF(bloc, point);
            AddEntityRVT_CT(bloc.Substring(0, bloc.IndexOf('#')), point, longueurLiaisonTubeCollier, hauteurLiaisonTubeCollier);
            AddEntitySKP(bloc, point);
        }

        public void ClearDocuments()
        {
            this.docRvt.clearDocument();
            this.docSkp.clearDocument();
        }

        /// <summary>
        /// Stores the two lists in docSkp under the keys "infoStructure" and "infoChantier"; docRvt
        /// receives nothing.
        /// </summary>
        public void construireCartouche(List<Tuple<string, string>> infoStructure, List<Tuple<string, string>> infloChantier)
        {
            this.docSkp.ajouterInformation("infoStructure", infoStructure);
            this.docSkp.ajouterInformation("infoChantier", infloChantier);
        }

        private void AddEntityDXF(string bloc, PointInsert point)
        {
            // The block file is copied into the DXF output before the insert that references it is
            // added; the nested-block check decides how the copy is made.
            bool bImb = ecrireDxf.isBlocImbrique(bloc);
            ecrireDxf.CopierFichier(bloc, bImb);
            ecrireDxf.AddEntity(new DXF.Insert(bloc, point.X, point.Y, point.Z, point.mirrorX, point.mirrorY, point.mirrorZ, point.angle));
        }

        private void AddEntityDXF(string bloc, Mur mur)
        {
            // Unlike the point overloads, no block file is copied and the insert gets the wall's
            // length, width and height instead of mirror flags and angle.
            ecrireDxf.AddEntity(new DXF.Insert(bloc, mur.pointInsert.X, mur.pointInsert.Y, mur.pointInsert.Z, mur.longueur, mur.largeur, mur.hauteur));
        }

        private void AddEntityDXF(string bloc, PointInsert point, string layerName)
        {
            bool bImb = ecrireDxf.isBlocImbrique(bloc);
            ecrireDxf.CopierFichier(bloc, bImb);
            Noemi.DXF.Insert ins = new DXF.Insert(bloc, point.X, point.Y, point.Z, point.mirrorX, point.mirrorY, point.mirrorZ, point.angle);
            // Group code 8 is the DXF layer-name code, so this puts the insert on layerName.
            ins.AddData(new DXF.Data(8, layerName));
            ecrireDxf.AddEntity(ins);
        }
        private void AddEntityRVT(string bloc, PointInsert point)
        {
            this.AddEntityRVT(bloc, point, null);
        }
        private void AddEntityRVT(string bloc, PointInsert point, string millsView)
        {
            // Null or empty names produce no RVT row; the DXF and SKP writers are still called by
            // the public methods.
            if (string.IsNullOrEmpty(bloc))
            {
                return;
            }

            // Working on a copy keeps the rotations, offsets and mirror flips below out of the
            // point that AddEntitySKP uses next.
            PointInsert pi = point.DeepCopy();

            //////////////////////// Rotation des blocs valant deux familles ///////////////////

            if (bloc=="TOEC-PT150100")
            {
                // Exact float comparison: only an angle of exactly 0 takes this branch, rotating
                // by 90 and moving X by +1.5; any other angle rotates by -90 and moves X by -1.
                if (pi.angle == 0)
                {
                    pi.rotat(90);
                    pi.X += 1.5f;
                }
                else
                {
                    pi.rotat(-90);
                    pi.X -= 1f;
                }
            }
            // Mirror of the case above with the X offsets swapped: +1 for angle 0, -1.5 otherwise.
            if (bloc == "TOEC-PT100150p")
            {
                if (pi.angle == 0)
                {
                    pi.rotat(90);
                    pi.X += 1f;
                }
                else
                {
                    pi.rotat(-90);
                    pi.X -= 1.5f;
                }
            }
            
            // Only a Z-mirrored "25m100" is renamed and lowered by 1; the new name then falls
            // through to the generic branch at the end.
            if (bloc == "25m100" && pi.mirrorZ)
            {
                pi.Z -= 1f;
                bloc = "25m100sn";
            }

            // First match wins; each case flips mirrorX, raises Z by the flight value in the name
            // (e.g. "esc200nvol150" gives +1.5) and renames the block. The new names match none of
            // the later tests, so they are written by the final else branch, uppercased unless
            // societe is "EE".
            if (bloc.Contains("esc150nvol200"))
            {
                pi.mirrorX = !pi.mirrorX;
                pi.Z += 2f;
                bloc = "ESCACHAN-ESC150VOLEE200";
            }
            else if (bloc.Contains("esc150nvol150"))
            {
                pi.mirrorX = !pi.mirrorX;
                pi.Z += 1.5f;
                bloc = "ESCACHAN-ESC150VOLEE150";
            }
            else if (bloc.Contains("esc150nvol100"))
            {
                pi.mirrorX = !pi.mirrorX;
                pi.Z += 1f;
                bloc = "ESCACHAN-ESC150VOLEE100";
            }
            else if (bloc.Contains("esc150nvol050"))
            {
                pi.mirrorX = !pi.mirrorX;
                pi.Z += 0.5f;
                bloc = "ESCACHAN-ESC150VOLEE050";
            }
            else if (bloc.Contains("esc200nvol200"))
            {
                pi.mirrorX = !pi.mirrorX;
                pi.Z += 2f;
                bloc = "ESCACHAN-ESC200VOLEE200";
            }
            else if (bloc.Contains("esc200nvol150"))
            {
                pi.mirrorX = !pi.mirrorX;
                pi.Z += 1.5f;
                bloc = "ESCACHAN-ESC200VOLEE150";
            }
            else if (bloc.Contains("esc200nvol100"))
            {
                pi.mirrorX = !pi.mirrorX;
                pi.Z += 1f;
                bloc = "ESCACHAN-ESC200VOLEE100";
            }
            else if (bloc.Contains("esc200nvol050"))
            {
                pi.mirrorX = !pi.mirrorX;
                pi.Z += 0.5f;
                bloc = "ESCACHAN-ESC200VOLEE050";
            }

            //////////////////////// Embases ///////////////////
            #region embase
            if (bloc.Contains("SC_Embase"))
            {
                // When societe is "EE", Bloc_Embase keeps its case and sits at Z + hauteurCale.
                // Otherwise it is uppercased and sits at Z + h_Embase. Both write h_Embase -
                // hauteurCale with commas turned into dots, e.g. 0.5 and 0.25 give "0.25".
                string blocCalle = null;

                if (Constante.societe == "EE")
                {
                    this.docRvt.addInsert(Bloc_Embase, pi.X, pi.Y, pi.Z + cale.hauteurCale, 0, 0, pi.angleRad, pi.mirrorX, pi.mirrorY, millsView, new List<Tuple<string, string>>
                    {
                        new Tuple<string,string>("Hauteur_maneton_sol", (h_Embase-cale.hauteurCale).ToString().Replace(",","."))
                    });
                    blocCalle = cale.blocCale;
                }
                else
                {
                    this.docRvt.addInsert(Bloc_Embase.ToUpper(), pi.X, pi.Y, pi.Z + h_Embase, 0, 0, pi.angleRad, pi.mirrorX, pi.mirrorY, millsView, new List<Tuple<string, string>>
                    {
                        new Tuple<string,string>("Feet_extension", (h_Embase-cale.hauteurCale).ToString().Replace(",","."))
                    });
                    blocCalle = cale.blocCale?.ToUpper();
                }

                // The cale block is added at the unraised base Z, and only when a cale name is
                // set.
                if (!string.IsNullOrEmpty(blocCalle))
                {
                    this.docRvt.addInsert(blocCalle, pi.X, pi.Y, pi.Z, 0, 0, pi.angleRad, pi.mirrorX, pi.mirrorY, millsView);
                }
            }
            else if (bloc.Contains("TOEC_Embase"))
            {
                // Unlike SC_Embase, this branch always uses the uppercased names and the Z +
                // h_Embase height, whatever societe is.
                this.docRvt.addInsert(Bloc_Embase.ToUpper(), pi.X, pi.Y, pi.Z + h_Embase, 0, 0, pi.angleRad, pi.mirrorX, pi.mirrorY, millsView, new List<Tuple<string, string>>
                {
                    new Tuple<string,string>("Feet_extension",(h_Embase-cale.hauteurCale).ToString().Replace(',','.'))
                });

                string blocCale = cale.blocCale?.ToUpper();

                if (!string.IsNullOrEmpty(blocCale))
                {
                    this.docRvt.addInsert(blocCale, pi.X, pi.Y, pi.Z, 0, 0, pi.angleRad, pi.mirrorX, pi.mirrorY, millsView);
                }
            }
            #endregion
            //////////////////////// Fourche ///////////////////
            else if (bloc.Contains("TOEC_Fourche"))
            {
                this.docRvt.addInsert(Bloc_Fourche, pi.X, pi.Y, pi.Z, 0, 0, pi.angleRad, pi.mirrorX, pi.mirrorY, millsView, new List<Tuple<string, string>>
                {
                    new Tuple<string,string>("Fork_extension",h_Fourche.ToString().Replace(',','.'))
                });
            }
            //////////////////////// Variopan ///////////////////
            else if (bloc.Contains("SC_variopan"))
            {
                // The RVT family is always named "Variopan" here, while the SKP path writes
                // "vario".
                this.docRvt.addInsert("Variopan", pi.X, pi.Y, pi.Z, 0, 0, pi.angleRad, pi.mirrorX, pi.mirrorY, millsView, new List<Tuple<string, string>> { new Tuple<string, string>("ouverture_variopan", angleVario.ToString().Replace(',', '.')) });
            }
            //////////////////////// Amarrage ///////////////////
            else if (bloc.Contains("SC_Amarrage_court"))
            {
                this.docRvt.addInsert(Bloc_Amarrage_Court, pi.X, pi.Y, pi.Z, 0, 0, pi.angleRad, pi.mirrorX, pi.mirrorY, millsView);
            }
            else if (bloc.Contains("SC_Amarrage_long"))
            {
                this.docRvt.addInsert(Bloc_Amarrage_Long, pi.X, pi.Y, pi.Z, 0, 0, pi.angleRad, pi.mirrorX, pi.mirrorY, millsView);
            }
            //////////////////////// demipied64 ///////////////////
            #region demipied
            else if (bloc.ToLower().StartsWith("dpt"))
            {
                string longueur, largeur;
                if (bloc.ToLower().StartsWith("dptc"))
                {
                    // For "dptc150120", index 4 and 5-6 give width "1,50" and index 7 and 8-9 give
                    // length "1,20".
                    longueur = bloc.Substring(7, 1) + "," + bloc.Substring(8, 2);
                    largeur = bloc.Substring(4, 1) + "," + bloc.Substring(5, 2);

                    // The values are parsed with a dot decimal separator under the invariant
                    // culture, so they do not depend on the current culture.
                    double l = double.Parse(longueur.Replace(',', '.'), System.Globalization.CultureInfo.InvariantCulture);
                    double L = double.Parse(largeur.Replace(',', '.'), System.Globalization.CultureInfo.InvariantCulture);

                    double biais;

                    // Continuing the example (l = 1.2, L = 1.5): with mirrorY the slope is 0.8;
                    // otherwise it is 1.25 and the point moves by -1.2 in X and -1.5 in Y.
                    if (pi.mirrorY)
                    {
                        biais = l / L;
                    }
                    else
                    {
                        biais = L / l;
                        pi.X -= (float)l;
                        pi.Y -= (float)L;
                    }



                    // The incoming angle is replaced by the slope's arctangent in degrees, e.g.
                    // atan(1.25) ≈ 51.34.
                    double angle = (float)Math.Atan(biais);
                    pi.angle = (float)(angle * (180d / Math.PI));
                }
                else if (bloc.Length == 7)
                {
                    largeur = "0," + bloc.Substring(5, 2);
                    longueur = "0," + bloc.Substring(3, 2);
                }
                else if (bloc.Length == 8)
                {
                    largeur = bloc.Substring(5, 1) + "," + bloc.Substring(6, 2);
                    longueur = "0," + bloc.Substring(3, 2);
                }
                else
                {
                    largeur = bloc.Substring(6, 1) + "," + bloc.Substring(7, 2);
                    longueur = bloc.Substring(3, 1) + "," + bloc.Substring(4, 2);
                }
                longueur = longueur.Replace(',', '.');
                largeur = largeur.Replace(',', '.');
                // dptc rows use the parameter names "Lenght" and "Width"; the other dpt rows use
                // "Longueur" and "Largeur".
                if (bloc.ToLower().StartsWith("dptc"))
                {
                    this.docRvt.addInsert("TCOL-DIAGOH", pi.X, pi.Y, pi.Z, 0, 0, pi.angleRad, pi.mirrorX, pi.mirrorY,millsView, new List<Tuple<string, string>>
                    {
                        new Tuple<string, string>("Lenght", longueur),
                        new Tuple<string, string>("Width",  largeur)
                    });
                }
                else
                {
                this.docRvt.addInsert("TCOL-DIAGOH", pi.X, pi.Y, pi.Z, 0, 0, pi.angleRad, pi.mirrorX, pi.mirrorY, millsView, new List<Tuple<string, string>>
                {
                    new Tuple<string, string>("Longueur", longueur),
                    new Tuple<string, string>("Largeur",  largeur)

                });
                }
            }
            //////////////////////// diago MI ///////////////////
            else if (Constante.societe == "MI" && bloc.StartsWith("TC4960"))
            {
            
                // Takes the text after the last '_' and puts a dot after its first character, e.g.
                // "TC4960_250" gives "2.50". With no '_', LastIndexOf returns -1 and the whole
                // name is used.
                string lentgh = bloc.Substring(bloc.LastIndexOf('_') + 1);
                lentgh = lentgh.Insert(1, ".");
                string badaref = "TCOL-DIAGOH";
                docRvt.addInsert(badaref, pi.X, pi.Y, pi.Z, 0, 0, pi.angleRad, pi.mirrorX, pi.mirrorY,millsView, new List<Tuple<string, string>>
                {
                    new Tuple<string, string>("Lenght", lentgh),
                    new Tuple<string, string>("Diameter_60","true")
                 });
            }
            else if (Constante.societe == "MI" && bloc == "TOEC-dTC7050")
            {
                // Fixed family and parameters: raised by 0.32 with length 0.7 and height 0.5.
                this.docRvt.addInsert("TCOL-DIAGO", pi.X, pi.Y, pi.Z + 0.32f, 0, 0, pi.angleRad, pi.mirrorX, pi.mirrorY, millsView, new List<Tuple<string, string>>
                {
                    new Tuple<string, string>("Lenght", "0.7"),
                    new Tuple<string, string >("Height","0.5"),
                    new Tuple<string,string>("Diameter_60","true")
                });
            }
            #endregion
            /////////////////// autres ///////////////////
            else
            {
                // Any other block is written under its own name: unchanged for "EE", uppercased
                // otherwise.
                if (Constante.societe == "EE")
                {
                    this.docRvt.addInsert(bloc, pi.X, pi.Y, pi.Z, 0, 0, pi.angleRad, pi.mirrorX, pi.mirrorY,millsView);

                }
                else
                {
                    this.docRvt.addInsert(bloc.ToUpper(), pi.X, pi.Y, pi.Z, 0, 0, pi.angleRad, pi.mirrorX, pi.mirrorY, millsView);
                }
            }
        }

        private void AddEntityRVT_CT(string bloc, PointInsert point, double longueurLiaisonTubeCollier, double hauteurLiaisonTubeCollier)
        {
            if (string.IsNullOrEmpty(bloc))
            {
                return;
            }

            PointInsert pi = point.DeepCopy();

            // Always uppercased and written with an empty filter string rather than null. The
            // doubles use the current culture's ToString, with commas turned into dots.
            docRvt.addInsert(bloc.ToUpper(), pi.X, pi.Y, pi.Z, 0, 0, pi.angleRad, pi.mirrorX, pi.mirrorY, "", new List<Tuple<string, string>>
                {
                    new Tuple<string, string>("Height", hauteurLiaisonTubeCollier.ToString().Replace(',', '.')),
                    new Tuple<string, string>("Lenght", longueurLiaisonTubeCollier.ToString().Replace(',', '.'))
                });
        }

        /// <summary>
        /// Uses the original point, including mirrorZ, and never changes the case of block names.
        /// </summary>
        private void AddEntitySKP(string bloc, PointInsert point)
        {

            if (bloc.Contains("SC_Embase"))
            {
                if (Constante.societe == "EE")
                {
                    // The embase is raised by hauteurCale and gets "niv_etoile" = h_Embase -
                    // hauteurCale; the cale block follows at the base Z. Both societe branches
                    // make these same two calls.
                    this.docSkp.addInsert(Bloc_Embase, point.X, point.Y, point.Z + cale.hauteurCale, 0, 0, point.angleRad, point.mirrorX, point.mirrorY, point.mirrorZ,
                        new List<Tuple<string, string>> { new Tuple<string, string>("niv_etoile", (h_Embase - cale.hauteurCale).ToString().Replace(",", ".")) });

                    this.docSkp.addInsert(cale.blocCale, point.X, point.Y, point.Z, 0, 0, point.angleRad, point.mirrorX, point.mirrorY, point.mirrorZ);
                }
                else
                {
                    this.docSkp.addInsert(Bloc_Embase, point.X, point.Y, point.Z + cale.hauteurCale, 0, 0, point.angleRad, point.mirrorX, point.mirrorY, point.mirrorZ,
                    new List<Tuple<string, string>> { new Tuple<string, string>("niv_etoile", (h_Embase - cale.hauteurCale).ToString().Replace(",", ".")) });
                    this.docSkp.addInsert(cale.blocCale, point.X, point.Y, point.Z, 0, 0, point.angleRad, point.mirrorX, point.mirrorY, point.mirrorZ);
                }

            }
            else if (bloc.Contains("SC_variopan"))
            {
                this.docSkp.addInsert("vario", point.X, point.Y, point.Z, 0, 0, point.angleRad, point.mirrorX, point.mirrorY, point.mirrorZ,
                    new List<Tuple<string, string>> { new Tuple<string, string>("ouverture_variopan", angleVario.ToString().Replace(',', '.')) });
            }
            else if (bloc.Contains("SC_Amarrage_court"))
            {
                this.docSkp.addInsert(Bloc_Amarrage_Court, point.X, point.Y, point.Z, 0, 0, point.angleRad, point.mirrorX, point.mirrorY, point.mirrorZ);
            }
            else if (bloc.Contains("SC_Amarrage_long"))
            {
                this.docSkp.addInsert(Bloc_Amarrage_Long, point.X, point.Y, point.Z, 0, 0, point.angleRad, point.mirrorX, point.mirrorY, point.mirrorZ);
            }
            else
            {
                // Blocks with no special case, including the escalier and dpt names, go to docSkp
                // unchanged.
                this.docSkp.addInsert(bloc, point.X, point.Y, point.Z, 0, 0, point.angleRad, point.mirrorX, point.mirrorY, point.mirrorZ);
            }
        }

        private void buildMurSKP(string bloc, Mur mur)
        {
            this.docSkp.addInsert(bloc, mur);
        }
        private void buildCuveSKP(string bloc, Cuve cuve)
        {
            this.docSkp.addInsert(bloc, cuve);
        }

        /***************************************
         **** Detemine l'Amarrage long Facadier.
         ***************************************/
        public void setAmarrageLongFacadier(bool is2boulon)
        {
            // The wall distance is fixed at 80, so the result is "amlong4b80", or "amlong2b80"
            // with two bolts.
            int hauteur = 4, distMur = 80;

            if (is2boulon) { hauteur = 2; }

            this.Bloc_Amarrage_Long = "amlong" + hauteur.ToString() + "b" + distMur.ToString();
        }
        /*********************************
         **** Détemine l'Amarrage long 
         *********************************/
        public void setAmarageLong(bool is2boulon, string bloc_lisse, float DistanceMur)
        {
            // The distance depends on the lisse block, e.g. "lc150" with two bolts gives
            // "amlong2b100"; any unlisted lisse keeps 250.
            int hauteur = 4, distMur = 250;

            if (is2boulon) { hauteur = 2; }
            if (bloc_lisse == "lc100") { distMur = 70; }
            if (bloc_lisse == "lc150") { distMur = 100; }
            if (bloc_lisse == "lc200") { distMur = 150; }
            if (bloc_lisse == "lc250") { distMur = 200; }

            this.Bloc_Amarrage_Long = "amlong" + hauteur.ToString() + "b" + distMur.ToString();
        }
        /**********************************
         *** Détemine l'Amarrage cour
         **********************************/
        public void setAmarageCourt(bool is2boulon, string bloc_lisse, float DistanceMur)
        {
            // Only the bolt count matters: "amcourt4b", or "amcourt2b" when is2boulon is true.
            int hauteur = 4;

            if (is2boulon) { hauteur = 2; }

            this.Bloc_Amarrage_Court = "amcourt" + hauteur.ToString() + "b";
        }

    }
}
