/*
 * Provides the geometry types (Point, Vector, VectorPoint, Hit) and a set of small command
 * classes. Each command class implements CreateElement by passing its own properties to one
 * PcDmisCommands factory call. Several Vector methods change the vector they are called on:
 * Normalize rescales it, and dot normalizes both operands. Hit stores its data in a private
 * VectorPoint, copies values passed to its setters, and can move its center and normal through a
 * chain of coordinate systems via PointData COM objects.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using PCDLRN;
using CalypsoConverter.Services;
using CalypsoConverter.Extensions;
using CalypsoConverter.Models.Features;
using System.Windows.Forms;
using CalypsoConverter.Models.Dimensions;
using Feature = CalypsoConverter.Models.Features.Feature;

namespace CalypsoConverter.Models
{
    public class VectorPoint
    {
        public Point Point { get; set; }
        public Vector Vector { get; set; }

        /// <summary>
        /// The defaults are a point at the origin and the vector (0,0,1), which isInitialized
        /// reports as not set.
        /// </summary>
        public VectorPoint()
        {
            this.Point = new Point();
            this.Vector = new Vector();
        }

        public VectorPoint(VectorPoint vecPnt)
        {
            this.Point = new Point(vecPnt.Point);
            this.Vector = new Vector(vecPnt.Vector);
        }

        public VectorPoint(Point pnt, Vector vec)
        {
            this.Point = new Point(pnt);
            this.Vector = new Vector(vec);
        }

        public VectorPoint(String x, String y, String z, String i, String j, String k)
        {
            this.Point = new Point(x.ToDouble(), y.ToDouble(), z.ToDouble());
            this.Vector = new Vector(i.ToDouble(), j.ToDouble(), k.ToDouble());
        }

        public VectorPoint(double x, double y, double z, double i, double j, double k)
        {
            this.Point = new Point(x, y, z);
            this.Vector = new Vector(i, j, k);
        }
        /// <summary>
        /// Each coordinate must lie within Util.Epsilon of zero.
        /// </summary>
        public bool isPointAtOrigin()
        {
            if (Math.Abs(Point.X) < Util.Epsilon && Math.Abs(Point.Y) < Util.Epsilon && Math.Abs(Point.Z) < Util.Epsilon)
                return true;
            return false;
        }
        /// <summary>
        /// A point away from the origin counts as set. At the origin, the vector counts as set only
        /// if its cosine with +Z falls below Util.TwoDegreeCosin. Example: (0,0,0) with (0,0,1)
        /// gives a cosine of 1 and returns false, while (0,0,0) with (1,0,0) gives 0 and returns
        /// true.
        /// </summary>
        public bool isInitialized()
        {
            if(!isPointAtOrigin())
                return true;

            var standardV = new Vector(0, 0, 1);
            // Normalizes the stored vector in place as a side effect of this check.
            Vector.Normalize();
            if (standardV.dot(Vector) < Util.TwoDegreeCosin)
                return true;
            return false;
        }
    }

    public class Point
    {
        public double X { get; set; }
        public double Y { get; set; }
        public double Z { get; set; }

        public Point()
        { }

        public Point(Point pnt)
        {
            this.X = pnt.X;
            this.Y = pnt.Y;
            this.Z = pnt.Z;
        }

        public Point(String x, String y, String z)
        {
            this.X = x.ToDouble();
            this.Y = y.ToDouble();
            this.Z = z.ToDouble();
        }

        public Point(double x, double y, double z)
        {
            this.X = x;
            this.Y = y;
            this.Z = z;
        }

        public void toUnitInch()
        {
            X = X.MMToInch();
            Y = Y.MMToInch();
            Z = Z.MMToInch();
        }

    }

    public class Vector
    {
        public double I { get; set; }
        public double J { get; set; }
        public double K { get; set; }

        /// <summary>
        /// The default is the unit vector along +K, not a zero vector.
        /// </summary>
        public Vector()
        {
            this.I = 0;
            this.J = 0;
            this.K = 1;
        }

        public Vector(Vector vec)
        {
            this.I = vec.I;
            this.J = vec.J;
            this.K = vec.K;
        }
        public Vector(double inX, double inY, double inZ)
        {
            I = inX;
            J = inY;
            K = inZ;
        }

        /// <summary>
        /// Returns the length before scaling. Example: (3,0,4) has length 5 and becomes
        /// (0.6,0,0.8). A zero vector returns 0 and becomes (0,0,1) because only K is set.
        /// </summary>
        public double Normalize()
        {
            var norm = Norm();

            if (norm > 0)
            {
                I = I/norm;
                J = J / norm;
                K = K / norm;
            }
            else
            {
                K = 1;
            }
            return norm;
        }

        public double Norm()
        {
            return Math.Sqrt(I * I + J * J + K * K);
        }

        public void reverse()
        {
            I =-1.0*I;
            J =-1.0*J;
            K = -1.0 * K;
        }
        /// <summary>
        /// Both this vector and vec are normalized in place first, so the result is the cosine of
        /// the angle between them. Example: (0,0,2) and (0,0,5) give 1 and both turn into (0,0,1).
        /// </summary>
        public double dot(Vector vec)
        {
            Normalize();
            vec.Normalize();
            return vec.I * this.I+ vec.J * this.J + vec.K * this.K;
        }

        /// <summary>
        /// Returns a new right-handed cross product without normalizing it. Example: (1,0,0)
        /// crossed with (0,1,0) gives (0,0,1).
        /// </summary>
        public Vector cross(Vector u)
        {
            return new Vector(J * u.K - K * u.J, K * u.I - I * u.K, I * u.J - J * u.I);
        }

        /// <summary>
        /// Both operators return new vectors and leave their operands unchanged.
        /// </summary>
        public static Vector operator *(Vector vector1, double value)
        {
            return new Vector(vector1.I * value, vector1.J * value, vector1.K * value);
        }

        public static Vector operator -(Vector vector1, Vector vector2)
        {
            return new Vector(vector1.I - vector2.I, vector1.J - vector2.J, vector1.K - vector2.K);
        }
    }

    public class Hit
    {
        /// <summary>
        /// The getters below return the live Point and Vector, so changing Center.X directly
        /// changes the hit; the setters store copies.
        /// </summary>
        private VectorPoint vectorPoint { get; set; }
        public Point Center { get { return vectorPoint.Point; } set { vectorPoint.Point = new Point(value); } }
        public Vector Vector { get { return vectorPoint.Vector; } set { vectorPoint.Vector = new Vector(value); } }
        /// <summary>
        /// Only the center is rescaled; the vector is left unchanged.
        /// </summary>
        public void toUnitInch()
        {
            vectorPoint.Point.toUnitInch();
        }

        public Hit() 
        {
            vectorPoint = new VectorPoint();
        }

        public Hit(Hit hit)
        {
            // Copies the other hit's center and vector, so the two hits do not share state.
            vectorPoint = new VectorPoint(hit.Center, hit.Vector);
        }
        public Hit(double x, double y, double z, double i, double j, double k)
        {
            vectorPoint = new VectorPoint(x, y, z, i, j, k);
        }

        /// <summary>
        /// Gives the unnormalized vector from hit2's center to hit1's center. Example: (5,2,0)
        /// minus (1,2,0) gives (4,0,0).
        /// </summary>
        public static Vector operator -(Hit hit1, Hit hit2)
        {
            Point center1 = hit1.Center;
            Point center2 = hit2.Center;
            return new Vector(center1.X - center2.X, center1.Y - center2.Y, center1.Z - center2.Z);
        }
         /// <summary>
         /// A null or empty list leaves the hit unchanged. The center and the normal each pass
         /// through the systems in list order, with each result feeding the next system, and the
         /// same forward flag is used at every step.
         /// </summary>
         public void transform(List<CoordinateSystem> systems, Boolean forward)
        {
            if (systems == null || systems.Count < 1)
                return;
            
            // Creates a PointData COM object from its class id to carry the center into each
            // system's transformPoint.
            PointData tempPointData = (PointData)Activator.CreateInstance(Type.GetTypeFromCLSID(new Guid("B8B43A25-7A4C-4552-906F-CD0A38B31A8F")));
            tempPointData.X = this.Center.X;
            tempPointData.Y = this.Center.Y;
            tempPointData.Z = this.Center.Z;
            var transformedPointData = tempPointData;
            
            for (int i = 0; i < systems.Count; i++)
            {
                transformedPointData=systems[i].transformPoint(transformedPointData, forward);
            }
            this.Center = new Point(transformedPointData.X, transformedPointData.Y, transformedPointData.Z);

            // The normal travels in its own PointData through transformVector, separate from the
            // center.
            PointData tempNormalData = (PointData)Activator.CreateInstance(Type.GetTypeFromCLSID(new Guid("B8B43A25-7A4C-4552-906F-CD0A38B31A8F")));
            tempNormalData.I = this.vectorPoint.Vector.I;
            tempNormalData.J = this.vectorPoint.Vector.J;
            tempNormalData.K = this.vectorPoint.Vector.K;
            var transformedNormalData = tempNormalData;
            for (int i = 0; i < systems.Count; i++)
            {
                transformedNormalData = systems[i].transformVector(transformedNormalData, forward);
            }
            this.Vector = new Vector(transformedNormalData.I, transformedNormalData.J, transformedNormalData.K);
        }
    }

    public class OperationMode:IPcdCommandGenerator
    {
        public Boolean IsManual { get; set; }

        public Element CreateElement(PartProgram prg)
        {
            return PcDmisCommands.CreatManDccMode(IsManual);
        }
    }

    public class GroupStart : IPcdCommandGenerator
    {
        public String ID { get; set; }
        public Boolean ShowDetails { get; set; }
        public Element CreateElement(PartProgram prg)
        {
            return PcDmisCommands.CreateGroupStart(ID, ShowDetails);
        }
    }

    public class GroupEnd : IPcdCommandGenerator
    {

        public Element CreateElement(PartProgram prg)
        {
            return PcDmisCommands.CreateGroupEnd();
        }
    }

    public class Comment : IPcdCommandGenerator, AssistCommand
    {
        public string InsertBefore { get; set; }
        public String Content { get; set; }
        public CommentTypesEnum CommentType { get; set; }

        public Element CreateElement(PartProgram prg)
        {
            return PcDmisCommands.CreateComment(Content, CommentType);
        }
    }

    public class SaveAlignment : IPcdCommandGenerator
    {
        public Element CreateElement(PartProgram prg)
        {
            String prgName = prg.Name;
            // Drops the last four characters of the program name. Example: "Part1.PRG" gives
            // "Part1_Manaul_Alignment", saved as "Part1_Manaul_Alignment.aln". A name shorter than
            // four characters makes Substring throw.
            String alnName = prgName.Substring(0, prgName.Length - 4) + "_Manaul_Alignment";
            return PcDmisCommands.CreateSaveAlignment(alnName, alnName + ".aln");
        }
    }

    public class LoadProbe:IPcdCommandGenerator
    {
        public String FileName { get; set; }

        public Element CreateElement(PartProgram prg)
        {
            return PcDmisCommands.CreateLoadProbe(FileName);
        }
    }

    public class TipData : IPcdCommandGenerator
    {
        public string TipName { get; set; }

        public Element CreateElement(PartProgram prg)
        {
            return PcDmisCommands.CreateTipData(TipName);
        }
    }

    public class WorkPlane : IPcdCommandGenerator
    {       
        public CalypsoAxisType Type { get; set; }
        public CommentTypesEnum CommentType { get; set; }

        public Element CreateElement(PartProgram prg)
        {
            // Only Type reaches the generated work-plane command.
            return PcDmisCommands.CreateWorkPlane(this.Type);
        }
    }

    public class Datum : IPcdCommandGenerator
    {
        public String DatumName { get; set; }
        public String ReferenceFeature { get; set; }

        public Element CreateElement(PartProgram prg)
        {
            return PcDmisCommands.CreateDatum(DatumName, ReferenceFeature);
        }
    }

    public class RecallAlignment : IPcdCommandGenerator
    {
      public AlignmentTypeEnum Type { get; set; }
        public String FileName { get; set; }
        public String RefId { get; set; }

        public Element CreateElement(PartProgram prg)
        {
            return PcDmisCommands.CreateRecallAlgnment(Type, RefId, FileName);
        }
    }

    public class FeatureAlignment:IPcdCommandGenerator
    {
        public String ID { get; set; }
        public String RefSys { get; set; }
        public List<Feature> AlnFeatures { get; set; }
        public List<string> RefIds { get; set; }
        public bool LevelOnly { get; set; }

        public Element CreateElement(PartProgram prg)
        {
            // All five properties are passed as they are, including the feature list and reference
            // ids.
            return PcDmisCommands.CreateFeatureAlignment(this.ID,this.RefSys,this.AlnFeatures,this.RefIds,this.LevelOnly );
        }
    }

    public class Assign:IPcdCommandGenerator,AssistCommand
    {
        public string InsertBefore { get; set; }
        public String DestVar { get; set; }
        public String Expression { get; set; }

        public Element CreateElement(PartProgram prg)
        {
          return  PcDmisCommands.CreateAssign(DestVar, Expression);
        }
    }

    public class StartLoop : IPcdCommandGenerator
    {
        public String ID { get; set; }
        public Int32 EndNumber { get; set; }
        public Int32 StartNumber { get; set; }
        public List<Int32> SkipNumbers { get; set; }
        public CalypsoAxisType Direction { get; set; }
        public Double Offset { get; set; }
        public Double AngleOffset { get; set; }

        public Element CreateElement(PartProgram prg)
        {
            // The last argument is always 1, whatever the other settings are.
            return PcDmisCommands.CreateStartLoop(ID, EndNumber, SkipNumbers, Direction, Offset, AngleOffset, 1);
        }
    }

    public class EndLoop : IPcdCommandGenerator
    {

        public Element CreateElement(PartProgram prg)
        {
            return PcDmisCommands.CreateEndLoop();
        }
    }
}
