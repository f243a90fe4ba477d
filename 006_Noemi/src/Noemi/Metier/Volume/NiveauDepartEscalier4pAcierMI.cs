/*
 * Builds and draws the parts of a starting stair level on one cell (myMaille): diagonals, a flight
 * of steps, a floor, anchorages, posts and the ledger blocks around it. Each add method builds a
 * PointInsert from the cell's X1/X2 and the file's Y1/Y2 at this level's Z1, then stores a
 * component in a field; each rm method sets that field back to null. Most placements depend on
 * whether the cell's longueur is larger or smaller than the file's largeur. tracer must run after
 * the add methods, because it draws only the components present at that moment. Its ledger steps
 * also write this.isRenforcee, which neighbouring levels read through getAfterNiveau and
 * getPrevNiveau.
 */
using System;
using System.Linq;

namespace Noemi.Metier.Volume;

public class NiveauDepartEscalier4pAcierMI : NiveauBelrirelDepart
{
    /// <summary>
    /// Stays null until addVoleemarche runs. Its point angle later decides whether ledgers are
    /// forced to their reinforced block in tracerMoisePlancherX/Y.
    /// </summary>
    protected VoleeMarche voleeMarche;
    protected int taillePremierNiveau;
    public SortieEscalier faceGauche { get; set; }
    public SortieEscalier faceDroite { get; set; }
    public SortieEscalier faceAvant { get; set; }
    public SortieEscalier faceArriere { get; set; }

    public bool isVoleeMarche => voleeMarche != null;
    protected string blocGCEscH = "escalu650gcpalh";
    protected string blocGCEscB = "escalu650gcpalb";

    /// <summary>
    /// With the default hauteur of 2, addVoleemarche picks BlocVoleeMarche and the post methods
    /// compute (2 + 1) * 100 = 300, which gives block "ap300".
    /// </summary>
    public NiveauDepartEscalier4pAcierMI()
    {
        hauteur = 2;
    }

    public override void addGCPalierAlu(bool isMirrorZ)
    {
        if (myMaille.getUpperNiveau(this) == null)
        {
            return;
        }

        var point = new PointInsert();
        if (!isMirrorZ)
        {
            point.X = myMaille.X1;
            point.Y = myMaille.myFile.Y2;
            point.Z = Z1;
            point.mirror = Mirror.X;
            point.angle = 0;
        }
        else
        {
            point.X = myMaille.X2;
            point.Y = myMaille.myFile.Y2;
            point.Z = Z1;
            point.mirror = Mirror.none;
            point.angle = 180;
        }
    }

    /// <summary>
    /// Does nothing when there is no level above. It also does nothing for the inverse variant when
    /// the cell is shorter than the file is wide. Otherwise it places the diagonal at X2 (angle
    /// 180), or at X1 mirrored in X when inverse, and stores it in diagoInt.
    /// </summary>
    public override void addDiagoInt(bool inverse)
    {
        if (myMaille.getUpperNiveau(this) == null)
        {
            return;
        }

        // Example: longueur 1.5, largeur 2 and inverse = true return here, so diagoInt keeps its
        // previous value.
        if (myMaille.longueur < myMaille.myFile.largeur && inverse)
        {
            return;
        }

        var point = new PointInsert();
        if (!inverse)
        {
            point.X = myMaille.X2;
            point.Y = myMaille.myFile.Y2;
            point.Z = Z1;
            point.mirror = Mirror.none;
            point.angle = 180;
        }
        else
        {
            point.X = myMaille.X1;
            point.Y = myMaille.myFile.Y2;
            point.Z = Z1;
            point.mirror = Mirror.X;
            point.angle = 180;
        }

        diagoInt = new Diago(point, myMaille.BlocDiago_X);
    }

    /// <summary>
    /// Chooses one of four corners, all mirrored in Y. When the cell is longer than the file is
    /// wide: X1/Y2 at 0° or X2/Y1 at 180°. Otherwise, including equal sizes: X2/Y2 at 270° or X1/Y1
    /// at 90°. These angles are the ones the ledger methods test.
    /// </summary>
    public override void addVoleemarche(bool isVoleeDroiteGauche)
    {
        var point = new PointInsert();
        if (myMaille.longueur > myMaille.myFile.largeur)
        {
            if (!isVoleeDroiteGauche)
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
                point.mirror = Mirror.Y;
                point.angle = 0;
            }
            else
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y1;
                point.Z = Z1;
                point.mirror = Mirror.Y;
                point.angle = 180;
            }
        }
        else
        {
            if (!isVoleeDroiteGauche)
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
                point.mirror = Mirror.Y;
                point.angle = 270;
            }
            else
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y1;
                point.Z = Z1;
                point.mirror = Mirror.Y;
                point.angle = 90;
            }
        }


        // The block is chosen by height thresholds. For example, hauteur 0.5 gives Bas050, 0.8
        // gives Bas100, 1.2 gives Bas150, and 2 gives BlocVoleeMarche.
        if (this.hauteur <= 0.5)
        {
            voleeMarche = new VoleeMarche(point, myMaille.BlocVoleeMarcheBas050);
        }
        else if (this.hauteur <= 1)
        {
            voleeMarche = new VoleeMarche(point, myMaille.BlocVoleeMarcheBas100);
        }
        else if (this.hauteur <= 1.5)
        {
            voleeMarche = new VoleeMarche(point, myMaille.BlocVoleeMarcheBas150);
        }
        else
        {
            voleeMarche = new VoleeMarche(point, myMaille.BlocVoleeMarche);
        }
    }

    /// <summary>
    /// Places the cell's plain BlocPlancher at X1/Y1 with both access flags false. It overwrites
    /// any floor set by addPlancher.
    /// </summary>
    public void addPlancherDepart(bool isPorteeX)
    {
        PointInsert pointClient = new PointInsert();
        pointClient.X = myMaille.X1;
        pointClient.Y = myMaille.myFile.Y1;
        pointClient.Z = Z1;

        plancher = new Plancher(pointClient, myMaille.BlocPlancher, false, false, isPorteeX);
    }

    public override void rmDiagoInt()
    {
        diagoInt = null;
    }

    /// <summary>
    /// Skips the non-inverse variant on a short cell, the opposite of addDiagoInt's rule. The
    /// inverse variant at X2 is raised by the bottom face's decalageDiag.
    /// </summary>
    public override void addDiagoExt(bool inverse)
    {
        if (myMaille.getUpperNiveau(this) == null)
        {
            return;
        }

        if (myMaille.longueur < myMaille.myFile.largeur && !inverse)
        {
            return;
        }

        var point = new PointInsert();
        if (!inverse)
        {
            point.X = myMaille.X1;
            point.Y = myMaille.myFile.Y1;
            point.Z = Z1;
            point.mirror = Mirror.none;
        }
        else
        {
            point.X = myMaille.X2;
            point.Y = myMaille.myFile.Y1;
            point.Z = Z1 + myMaille.faceBottom.decalageDiag;
            point.mirror = Mirror.X;
        }

        diagoExt = new Diago(point, myMaille.BlocDiago_X);
    }

    public override void rmDiagoExt()
    {
        diagoExt = null;
    }

    /// <summary>
    /// Skips the non-inverse variant when the cell is longer than the file is wide. Both variants
    /// sit on the X1 side at 270° and use the file's BlocDiago_Y block.
    /// </summary>
    public override void addDiagoG(bool inverse)
    {
        if (myMaille.getUpperNiveau(this) == null)
        {
            return;
        }

        if (myMaille.longueur > myMaille.myFile.largeur && !inverse)
        {
            return;
        }

        PointInsert point = new PointInsert();
        if (!inverse)
        {
            point.X = myMaille.X1;
            point.Y = myMaille.myFile.Y1;
            point.Z = Z1;
            point.mirror = Mirror.X;
            point.angle = 270;
        }
        else
        {
            point.X = myMaille.X1;
            point.Y = myMaille.myFile.Y2;
            point.Z = Z1;
            point.mirror = Mirror.none;
            point.angle = 270;
        }


        diagoG = new Diago(point, myMaille.myFile.BlocDiago_Y);
    }

    public override void rmDiagoG()
    {
        diagoG = null;
    }

    /// <summary>
    /// Skips the inverse variant on a long cell. Both variants sit on the X2 side at 90°.
    /// </summary>
    public override void addDiagoD(bool inverse)
    {
        if (myMaille.getUpperNiveau(this) == null)
        {
            return;
        }

        if (myMaille.longueur > myMaille.myFile.largeur && inverse)
        {
            return;
        }

        PointInsert point = new PointInsert();
        if (!inverse)
        {
            point.X = myMaille.X2;
            point.Y = myMaille.myFile.Y2;
            point.Z = Z1;
            point.mirror = Mirror.X;
            point.angle = 90;
        }
        else
        {
            point.X = myMaille.X2;
            point.Y = myMaille.myFile.Y1;
            point.Z = Z1;
            point.mirror = Mirror.none;
            point.angle = 90;
        }

        diagoD = new Diago(point, myMaille.myFile.BlocDiago_Y);
    }

    public override void rmDiagoD()
    {
        diagoD = null;
    }

    /// <summary>
    /// Uses a default Z offset of 0.25 above Z1.
    /// </summary>
    public override void addDiagoHorizontal()
    {
        addDiagoHorizontal(0.25f);
    }

    /// <summary>
    /// Has no upper-level check, unlike the other diagonals. Equal sizes count as not smaller, so
    /// they use X1/Y1 at 90°. Example: Z1 = 4 with the default offset gives point.Z = 4.25.
    /// </summary>
    public void addDiagoHorizontal(float decalageZ)
    {
        float longueur = myMaille.longueur;
        float largeur = myMaille.myFile.largeur;
        bool isLongueurPlusPetite = longueur < largeur;
        PointInsert point = new PointInsert();
        if (!isLongueurPlusPetite)
        {
            point.X = myMaille.X1;
            point.Y = myMaille.myFile.Y1;
            point.Z = this.Z1 + decalageZ;
            point.mirror = Mirror.Y;
            point.angle = 90f;
        }
        else
        {
            point.X = myMaille.X2;
            point.Y = myMaille.myFile.Y2;
            point.Z = this.Z1 + decalageZ;
            point.mirror = Mirror.none;
            point.angle = 180f;
        }

        diagoHorizontal = new Diago(point, myMaille.BlocDiago_H);
    }


    public override void rmDiagoHorizontal()
    {
        diagoHorizontal = null;
    }

    public void addPlancher(bool acces, bool porteeX)
    {
        // isDessousAcces is only set for an access floor. It becomes true when the level above or
        // below is an access that is not inverse.
        bool isDessousAcces = false;
        string bloc = null;

        if (acces)
        {
            INiveau niveauUpper = myMaille.getUpperNiveau(this);
            if (niveauUpper != null && niveauUpper.isAcces && !niveauUpper.isInverse)
            {
                isDessousAcces = true;
            }

            INiveau niveauLower = myMaille.getLowerNiveau(this);
            if (niveauLower != null && niveauLower.isAcces && !niveauLower.isInverse)
            {
                isDessousAcces = true;
            }

            // If the X-span block is missing, the code falls back to the plain block and clears
            // porteeX. Both the corner chosen below and the Plancher then use the non-X
            // orientation.
            if (porteeX)
            {
                if (myMaille.BlocAccesPortX != null)
                {
                    bloc = myMaille.BlocAccesPortX;
                }
                else if (myMaille.BlocAcces != null)
                {
                    bloc = myMaille.BlocAcces;
                    porteeX = false;
                }
            }
            else
            {
                if (myMaille.BlocAcces != null)
                {
                    bloc = myMaille.BlocAcces;
                }
            }
        }
        else
        {
            if (porteeX)
            {
                if (myMaille.BlocPlancherPortX != null)
                {
                    bloc = myMaille.BlocPlancherPortX;
                }
                else if (myMaille.BlocPlancher != null)
                {
                    bloc = myMaille.BlocPlancher;
                    porteeX = false;
                }
            }
            else
            {
                if (myMaille.BlocPlancher != null)
                {
                    bloc = myMaille.BlocPlancher;
                }
            }
        }


        // Returns when neither block exists, so any floor already stored in plancher is left in
        // place.
        if (String.IsNullOrEmpty(bloc))
        {
            return;
        }

        PointInsert point = new PointInsert();

        // The corner and angle come from the access flag, the span and whether the cell is at most
        // 0.5 long. Example: a 0.5 cell under an access with porteeX is placed at X2/Y2 with the
        // point's default angle.
        if (isDessousAcces && porteeX)
        {
            if (myMaille.longueur <= 0.5f)
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
            }
            else
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
                point.angle = 270;
            }
        }
        else if (isDessousAcces)
        {
            if (myMaille.longueur <= 0.5f)
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
                point.angle = 270;
            }
            else
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
                point.angle = 180;
            }
        }
        else if (porteeX)
        {
            point.X = myMaille.X2;
            point.Y = myMaille.myFile.Y1;
            point.Z = Z1;
            point.angle = 90;
        }
        else
        {
            if (myMaille.longueur <= 0.5f)
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y1;
                point.Z = Z1;
                point.angle = 90;
            }
            else
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y1;
                point.Z = Z1;
            }
        }

        plancher = new Plancher(point, bloc, acces, isDessousAcces, porteeX);
    }

    public void rmPlancher()
    {
        plancher = null;
    }

    /// <summary>
    /// Places the anchorage 0.2 below Z2 on the X1/Y1 corner at 90°. addAmarrageD mirrors this at
    /// X2 with 270°.
    /// </summary>
    public void addAmarrageG()
    {
        var point = new PointInsert();
        point.X = myMaille.X1;
        point.Y = myMaille.myFile.Y1;
        point.Z = Z2 - 0.2f;
        point.angle = 90;
        amarrageG = new Amarrage(point, myMaille.myFile.BlocAmarrageLong_Y, true);
    }

    public void addAmarrageD()
    {
        var point = new PointInsert();
        point.X = myMaille.X2;
        point.Y = myMaille.myFile.Y1;
        point.Z = Z2 - 0.2f;
        point.angle = 270;
        amarrageD = new Amarrage(point, myMaille.myFile.BlocAmarrageLong_Y, true);
    }

    /// <summary>
    /// Draws the X and Y ledgers first, because they update this.isRenforcee. The 1 m ledgers are
    /// drawn only when the structure asks for them and a level exists above. Then come the lower GC
    /// block, each component that is present, and the posts last.
    /// </summary>
    public override void tracer(Plan myPlan)
    {
        bool verif = myPlan.ecrireDxf != null;

        tracerMoisePlancherX(myPlan);
        tracerMoisePlancherY(myPlan);
        if (myMaille.myFile.myStructure.isMoise1m && myMaille.getUpperNiveau(this) != null)
        {
            tracerMoise1mX(myPlan);
            tracerMoise1mY(myPlan);
        }

        tracerGCBas(myPlan);
        if (isPlancher)
        {
            plancher.tracer(myPlan);
        }

        if (isDiagoExt)
        {
            diagoExt.tracer(myPlan);
        }

        if (isDiagoInt)
        {
            diagoInt.tracer(myPlan);
        }

        if (isDiagoG)
        {
            diagoG.tracer(myPlan);
        }

        if (isDiagoD)
        {
            diagoD.tracer(myPlan);
        }

        if (isDiagoHorizontal)
        {
            diagoHorizontal.tracer(myPlan);
        }

        if (isAmarrageG)
        {
            amarrageG.tracer(myPlan);
        }

        if (isAmarrageD)
        {
            amarrageD.tracer(myPlan);
        }

        if (isVoleeMarche)
        {
            voleeMarche.tracer(myPlan);
        }

        tracerPoteau(myPlan);
    }

    public override float addPoteauAvantGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
    {
        string bloc;
        // The post height in cm is (hauteur + 1) * 100, truncated. hauteur 1.5 gives 250, which
        // has no single block. It is split into ap100 at the base and ap150 placed 1 higher.
        int hauteurPoteauCm = (int)((this.hauteur + 1) * 100);

        if (hauteurPoteauCm == 250)
        {
            addPoteauListe("ap150", listePetitsPoteauxAvantGauche, this.Z1 + decalage + 1f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
            addPoteauListe("ap100", listePetitsPoteauxAvantGauche, this.Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
        }
        else
        {
            bloc = "ap" + hauteurPoteauCm;
            addPoteauListe(bloc, listePetitsPoteauxAvantGauche, this.Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
        }

        // Applies the structure's post configuration and the given embase block to the last entry
        // of the list.
        listePetitsPoteauxAvantGauche.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
        listePetitsPoteauxAvantGauche.Last().blocEmbase = embase;
        setPetitsPoteauxMaillesAdjacentes("poteauAvantGauche");
        // premierMontantListe is not read. The return value is the running offset plus
        // decalageFutur.
        return decalage + decalageFutur;
    }

    /// <summary>
    /// Same steps as addPoteauAvantGauche, at the X2/Y1 corner.
    /// </summary>
    public override float addPoteauAvantDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
    {
        string bloc;
        int hauteurPoteauCm = (int)((this.hauteur + 1) * 100);

        if (hauteurPoteauCm == 250)
        {
            addPoteauListe("ap150", listePetitsPoteauxAvantDroit, this.Z1 + decalage + 1f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
            addPoteauListe("ap100", listePetitsPoteauxAvantDroit, this.Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
        }
        else
        {
            bloc = "ap" + hauteurPoteauCm;
            addPoteauListe(bloc, listePetitsPoteauxAvantDroit, this.Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
        }

        listePetitsPoteauxAvantDroit.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
        listePetitsPoteauxAvantDroit.Last().blocEmbase = embase;
        setPetitsPoteauxMaillesAdjacentes("poteauAvantDroit");
        return decalage + decalageFutur;
    }

    /// <summary>
    /// Same steps as addPoteauAvantGauche, at the X1/Y2 corner.
    /// </summary>
    public override float addPoteauArriereGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
    {
        string bloc;
        int hauteurPoteauCm = (int)((this.hauteur + 1) * 100);

        if (hauteurPoteauCm == 250)
        {
            addPoteauListe("ap150", listePetitsPoteauxArriereGauche, this.Z1 + decalage + 1f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
            addPoteauListe("ap100", listePetitsPoteauxArriereGauche, this.Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
        }
        else
        {
            bloc = "ap" + hauteurPoteauCm;
            addPoteauListe(bloc, listePetitsPoteauxArriereGauche, this.Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
        }

        listePetitsPoteauxArriereGauche.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
        listePetitsPoteauxArriereGauche.Last().blocEmbase = embase;
        setPetitsPoteauxMaillesAdjacentes("poteauArriereGauche");
        return decalage + decalageFutur;
    }

    /// <summary>
    /// Same steps as addPoteauAvantGauche, at the X2/Y2 corner.
    /// </summary>
    public override float addPoteauArriereDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
    {
        string bloc;
        int hauteurPoteauCm = (int)((this.hauteur + 1) * 100);

        if (hauteurPoteauCm == 250)
        {
            addPoteauListe("ap150", listePetitsPoteauxArriereDroit, this.Z1 + decalage + 1f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
            addPoteauListe("ap100", listePetitsPoteauxArriereDroit, this.Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
        }
        else
        {
            bloc = "ap" + hauteurPoteauCm;
            addPoteauListe(bloc, listePetitsPoteauxArriereDroit, this.Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
        }

        listePetitsPoteauxArriereDroit.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
        listePetitsPoteauxArriereDroit.Last().blocEmbase = embase;
        setPetitsPoteauxMaillesAdjacentes("poteauArriereDroit");
        return decalage + decalageFutur;
    }

    /// <summary>
    /// Draws only for hauteur up to 1.5: one Moise block 0.5 above Z1 along the longer side. It
    /// uses X when longueur is larger than largeur, otherwise Y turned 90°.
    /// </summary>
    private void tracerGCBas(Plan myPlan)
    {
        if (hauteur <= 1.5f)
        {
            if (myMaille.longueur > myMaille.myFile.largeur)
            {
                myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, this.Z1 + 0.5f, 0);
            }
            else
            {
                myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, this.Z1 + 0.5f, 90);
            }
        }
    }

    /// <summary>
    /// Skipped for a floored level that sits on a NiveauPoutreCrab with decalagePoutreX 2.
    /// </summary>
    private void tracerMoisePlancherX(Plan myPlan)
    {
        if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab { decalagePoutreX: 2 })
        {
            return;
        }

        bool isRenforcee = false;
        INiveau niv = myMaille.getAfterNiveau(this);
        // In the first case (a floored X-span cell of at least 2 by 2), both the local flag and
        // this level's own flag are set. In the second case, a reinforced X-span level after this
        // one reinforces only the Y1 ledger drawn here.
        if (myMaille.longueur >= 2 && myMaille.myFile.largeur >= 2 && isPorteeX && isPlancher)
        {
            isRenforcee = true;
            this.isRenforcee = true;
        }
        else if (niv != null && niv.isRenforcee && niv.isPorteeX)
        {
            isRenforcee = true;
            // The own flag is cleared only when this level spans in X. A value already set for a Y
            // span stays as it is.
            if (isPorteeX)
            {
                this.isRenforcee = false;
            }
        }
        else
        {
            isRenforcee = false;
            if (isPorteeX)
            {
                this.isRenforcee = false;
            }
        }

        // A flight turned 90 or 270 degrees on a level at least 200 long forces a reinforced
        // ledger on the front or back side respectively. Without a flight, neither is forced.
        bool isRenfDiagVoleeForce = isVoleeMarche && voleeMarche.point.angle == 90 && longueurNiv >= 200;
        bool isRenfDiagVoleeForce2 = isVoleeMarche && voleeMarche.point.angle == 270 && longueurNiv >= 200;
        // The Y1 ledger uses the local result or the 90° flight rule.
        myPlan.AddEntity(isRenforcee || isRenfDiagVoleeForce ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X, myMaille.X1,
            myMaille.myFile.Y1, Z1);
        INiveau niveauAvant = myMaille.getBeforeNiveau(this);
        // The Y2 ledger is drawn only when there is no level before, or that level is a NiveauMur,
        // NiveauVide or NiveauPoutreCrab. It is reinforced from this level's own flag and the 270°
        // flight rule, not from the local result.
        if (niveauAvant == null || niveauAvant is NiveauMur || niveauAvant is NiveauVide ||
            niveauAvant is NiveauPoutreCrab)
        {
            myPlan.AddEntity(this.isRenforcee && isPorteeX || isRenfDiagVoleeForce2 ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X,
                myMaille.X1, myMaille.myFile.Y2, Z1);
        }
    }

    /// <summary>
    /// Mirrors tracerMoisePlancherX for the Y direction. It uses decalagePoutreY, the previous
    /// level, the Y span (!isPorteeX), largeurNiv, and flight angles 0° and 180°. It draws the X1
    /// ledger always and the X2 ledger under the same neighbour rule, using the next level.
    /// </summary>
    private void tracerMoisePlancherY(Plan myPlan)
    {
        if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab { decalagePoutreY: 2 })
        {
            return;
        }

        var isRenforcee = false;
        INiveau niv = myMaille.getPrevNiveau(this);
        if (myMaille.longueur >= 2 && myMaille.myFile.largeur >= 2 && !isPorteeX && isPlancher)
        {
            isRenforcee = true;
            this.isRenforcee = true;
        }
        else if (niv != null && niv.isRenforcee && !niv.isPorteeX)
        {
            isRenforcee = true;
            if (!isPorteeX)
            {
                this.isRenforcee = false;
            }
        }
        else
        {
            isRenforcee = false;
            if (!isPorteeX)
            {
                this.isRenforcee = false;
            }
        }

        // Example: a flight at 180° with largeurNiv 250 forces the reinforced block on the X2
        // ledger. A flight at 0° forces it on the X1 ledger.
        bool isRenfDiagVoleeForce = isVoleeMarche && voleeMarche.point.angle == 180 && largeurNiv >= 200;
        bool isRenfDiagVoleeForce2 = isVoleeMarche && voleeMarche.point.angle == 0 && largeurNiv >= 200;
        myPlan.AddEntity(isRenforcee || isRenfDiagVoleeForce2 ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y,
            myMaille.X1, myMaille.myFile.Y1, Z1, 90);
        INiveau niveauAvant = myMaille.getNextNiveau(this);
        if (niveauAvant == null || niveauAvant is NiveauMur || niveauAvant is NiveauVide || niveauAvant is NiveauPoutreCrab)
        {
            myPlan.AddEntity(this.isRenforcee && !isPorteeX || isRenfDiagVoleeForce ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y, myMaille.X2,
                myMaille.myFile.Y1, Z1, 90);
        }
    }

    /// <summary>
    /// Draws Moise blocks 1 above Z1. The Y1 one is drawn unless isGardeCorpsExt is set. The Y2 one
    /// is drawn unless isGardeCorpsInt is set, and then only under the same before-level rule as
    /// the floor ledgers.
    /// </summary>
    private void tracerMoise1mX(Plan myPlan)
    {
        if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab { decalagePoutreX: 2 })
        {
            return;
        }

        if (!isGardeCorpsExt)
        {
            myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1 + 1f);
        }

        if (!isGardeCorpsInt)

        {
            INiveau niveauAvant = myMaille.getBeforeNiveau(this);
            if (niveauAvant == null || niveauAvant is NiveauMur || niveauAvant is NiveauVide || niveauAvant is NiveauPoutreCrab)
            {
                myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1 + 1f);
            }
        }
    }

    /// <summary>
    /// Y version of tracerMoise1mX. isGardeCorpsG controls the X1 block, and isGardeCorpsD together
    /// with the next-level rule controls the X2 block.
    /// </summary>
    private void tracerMoise1mY(Plan myPlan)
    {
        if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab { decalagePoutreY: 2 })
        {
            return;
        }

        if (!isGardeCorpsG)
        {
            myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1 + 1f, 90);
        }

        if (!isGardeCorpsD)
        {
            INiveau niveauAvant = myMaille.getNextNiveau(this);
            if (niveauAvant == null || niveauAvant is NiveauMur || niveauAvant is NiveauVide || niveauAvant is NiveauPoutreCrab)
            {
                myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1 + 1f, 90);
            }
        }
    }
}
