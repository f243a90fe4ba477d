/*
 * Holds four points stacked 0.5 apart in Z above a given point and inserts one block at each of
 * them when drawn. The top point is left out when the instance is marked as the last level.
 */
namespace Noemi.Metier.Volume;

public class DiagGCVolee : ITracable
{
    public PointInsert pointd1;
    public PointInsert pointd2;
    public PointInsert pointd3;
    public PointInsert pointd4;
    public bool isDernierNiveau;
    public string bloc;

    public DiagGCVolee()
    {
    }

    /// <summary>
    /// Each point is 0.5 above the one before it. For point.Z = 2 the four Z values are 2.5, 3, 3.5
    /// and 4.
    /// </summary>
    public DiagGCVolee(PointInsert point, string bloc)
    {
        PointInsert point1 = point.DeepCopy();
        PointInsert point2 = point.DeepCopy();
        PointInsert point3 = point.DeepCopy();
        PointInsert point4 = point.DeepCopy();
        point1.Z = point.Z + 0.5f;
        this.pointd1 = point1;
        point2.Z = point1.Z + 0.5f;
        this.pointd2 = point2;
        point3.Z = point2.Z + 0.5f;
        this.pointd3 = point3;
        point4.Z = point3.Z + 0.5f;
        this.pointd4 = point4;
        this.bloc = bloc;
        this.isDernierNiveau = false;
    }

    public void setDernierNiveau(bool isDernierNiveau)
    {
        this.isDernierNiveau = isDernierNiveau;
    }

    public void tracer(Plan myPlan)
    {
        tracerDiago(myPlan);
    }

    private void tracerDiago(Plan myPlan)
    {
        myPlan.AddEntity(bloc, this.pointd1);
        myPlan.AddEntity(bloc, this.pointd2);
        myPlan.AddEntity(bloc, this.pointd3);
        // setDernierNiveau(true) must be called before drawing, or pointd4 is still inserted.
        if (!this.isDernierNiveau)
        {
            myPlan.AddEntity(bloc, this.pointd4);

        }
	}
}
