/*
 * Hands out geometry tools bound to one measurement routine, which is stored at construction and
 * passed to every best-fit object that CreateBestfit builds; filters and outlier removers are
 * given the manager itself instead. Initialize records a path, a culture string and a part program
 * manager, and sets a flag that Initialized reports. DeInitialize does nothing, and Dispose only
 * clears the routine reference. The short overloads for projection, intersection and least-squares
 * outlier removal each call an overload with more parameters, filling the arguments they lack with
 * null, zero or false. Once Dispose has run, best-fits created afterwards receive a null routine.
 */
using System;
using System.Collections.Generic;	
using System.IO;
using System.IO.Compression;
using Garrolor.PCDMIS;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.MathTools.Reshaper;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.PartProgram;
using PCDToolkitWrapper;

internal partial class PCDMISMathToolsManager : IPCDMISMathToolsManager, IReshaperSDK, IDisposable
{
	//////////////////////////////////////////////////////////////////////////////////////////////////////////
	// Implementation (Local Data)
	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	private IMeasurementRoutine m_pPartProgram;

	////////

	private IPartProgramManager m_pPartProgramMgr;
	/// <summary>
	/// Set to true by Initialize and reported through Initialized.
	/// </summary>
	private bool m_bIsInitialized = false;
	/// <summary>
	/// Holds the path given to Initialize. It is null until then, and the Path getter returns it
	/// exactly as stored.
	/// </summary>
	private string m_sPath;
	/// <summary>
	/// Holds the culture string given to Initialize. It is null before that call and is never
	/// parsed or checked here.
	/// </summary>
	private string m_sLanguageCulture;

	//////////////////////////////////////////////////////////////////////////////////////////////////////////
	// Main Class
	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public PCDMISMathToolsManager (IMeasurementRoutine i_PartProgram)
	{
		// The routine is kept as given, and a null routine is accepted. Every best-fit that
		// CreateBestfit builds receives this same reference.
		m_pPartProgram = i_PartProgram;
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	private void dii()
	{
		// Only the reference is cleared; the routine itself is not disposed. From then on,
		// CreateBestfit passes null to every best-fit it builds.
		m_pPartProgram = null;
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public void DeInitialize()
	{
		// Do nothing		
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public bool Initialized
	{
		// Returns false until Initialize runs. Neither DeInitialize nor Dispose resets the flag,
		// so once set it stays true.
		get { return m_bIsInitialized; }
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public string Path
	{
		// Returns null if Initialize has not been called yet.
		get { return m_sPath; }
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public string LanguageCulture
	{
		// Returns null before Initialize, otherwise the string exactly as it was passed in.
		get { return m_sLanguageCulture; }
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public IPartProgramManager PartProgramManager
	{
		// Returns whatever was stored last, either by Initialize or by the setter below, or null
		// if neither has run.
		get { return m_pPartProgramMgr; }
		// Replaces the manager without touching the initialized flag. A later Initialize call
		// overwrites this value again, and the last writer wins.
		set { m_pPartProgramMgr = value; }
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public void Initialize(string i_sPath, string i_LanguageCulture, IPartProgramManager i_PartProgramMgr)
	{
		// Initialize only stores its arguments and marks the object initialized; no check is made that the path exists or that the
		// culture string is valid, and calling it again simply overwrites the earlier values.
		m_sPath = i_sPath;
		m_sLanguageCulture = i_LanguageCulture;
		// Initialize and the PartProgramManager setter write this same field, so whichever of the
		// two runs later decides the value.
		m_pPartProgramMgr = i_PartProgramMgr;
		// The flag is set only after all three values are stored, and nothing ever sets it back to
		// false.
		m_bIsInitialized = true;
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public double DegToRad(double angleDegrees)
	{
		// Example: 180 gives π and 90 gives about 1.5708. The input is not wrapped, so 720 gives
		// 4π, and the sign of a negative angle is kept.
		return angleDegrees * System.Math.PI / 180;
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public double RadToDeg(double angleRadians)
	{
		// Example: π gives 180 and 1 radian gives about 57.2958. Like DegToRad, it does not
		// normalise the result into any range.
		return angleRadians * 180 / System.Math.PI;
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public IBestfit CreateBestfit(FEATTYPE i_eBestfitType)
	{
		// Circle, sphere, line, cone, cylinder, plane, slot, ellipse and polygon each get their
		// own best-fit class. Every other value, whether it is listed with a break below or not
		// listed at all, ends up at the generic best-fit after the switch. This method therefore
		// never returns null.
		switch(i_eBestfitType)
		{
			case FEATTYPE.FEAT_CIRCLE:
			{
				return new PCDMISBestfitCircle(m_pPartProgram);
			}

			case FEATTYPE.FEAT_SPHERE:
			{
				return new PCDMISBestfitSphere(m_pPartProgram);
			}

			case FEATTYPE.FEAT_LINE:
			{
				return new PCDMISBestfitLine(m_pPartProgram);
			}

			case FEATTYPE.FEAT_CONE:
			{
				return new PCDMISBestfitCone(m_pPartProgram);
			}

			case FEATTYPE.FEAT_CYLINDER:
			{
				return new PCDMISBestfitCylinder(m_pPartProgram);
			}

			case FEATTYPE.FEAT_PLANE:
			{
				return new PCDMISBestfitPlane(m_pPartProgram);
			}

			// Point distance and the other cases that only break have no dedicated best-fit. They
			// fall through to the generic PCDMISBestfit at the end of the method.
			case FEATTYPE.FEAT_PNTDIST:
			{
				break;
			}

			case FEATTYPE.FEAT_SLOT:
			{
				return new PCDMISBestfitSlot(m_pPartProgram);
			}

			case FEATTYPE.FEAT_POINT:
			{
				break;
			}

			case FEATTYPE.FEAT_ELLIPSE:
			{
				return new PCDMISBestfitEllipse(m_pPartProgram);
			}

			case FEATTYPE.FEAT_CENTER2D:
			{
				break;
			}

			case FEATTYPE.FEAT_CENTER3D:
			{
				break;
			}

			case FEATTYPE.FEAT_COORD:
			{
				break;
			}

			case FEATTYPE.FEAT_INTER:
			{
				break;
			}

			case FEATTYPE.FEAT_DIST:
			{
				break;
			}

			case FEATTYPE.FEAT_ANGLE:
			{
				break;
			}

			case FEATTYPE.FEAT_RADIUS:
			{
				break;
			}

			case FEATTYPE.FEAT_REFERENCE:
			{
				break;
			}

			case FEATTYPE.FEAT_POLYGON:
			{
				return new PCDMISBestfitPolygon(m_pPartProgram);
			}

			// Catches enum values that are not named above and sends them to the same generic
			// fallback.
			default:
			{
				break;
			}
		}

		// This is the fallback for every type without a dedicated class. It receives the same
		// routine reference, which is null once Dispose has run.
		return new PCDMISBestfit(m_pPartProgram);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public IFilter CreateFilter(FilterTypeEnum i_enumFilterType, Point3 i_Center, Point3 i_Vector, SerializableList<IPoint> i_RawPoints, SerializableList<IPoint> i_FilteredPoints)
	{
		// The Gauss and cylindrical filters receive the center and direction vector. The 2RC, 2CR
		// and 2RG types return null, so callers must check the result. NOREJECTION and any
		// unlisted value fall through to the plain filter.
		switch(i_enumFilterType)
		{
			case FilterTypeEnum.FILTERTYPE_GAUSSLSQ:
			{
				return new PCDMISFilterGaussObj(this, i_Center, i_Vector, i_RawPoints, i_FilteredPoints);
			}


			case FilterTypeEnum.FILTERTYPE_2RC:
			{
				// Unlike unlisted values, which get a plain filter, these three types give the
				// caller null.
				return null;
			}


			case FilterTypeEnum.FILTERTYPE_2CR:
			{
				return null;
			}


			case FilterTypeEnum.FILTERTYPE_2RG:
			{
				return null;
			}


			case FilterTypeEnum.FILTERTYPE_CYLINDRICAL:
			{
				return new PCDMISFilterCylindricalObj(this, i_Center, i_Vector, i_RawPoints, i_FilteredPoints);
			}


			case FilterTypeEnum.FILTERTYPE_NOREJECTION:
			{
				break;
			}
		}

		// The plain filter is built only from the raw and filtered point lists. Center and vector
		// are dropped, so they have no effect for NOREJECTION or for unknown types.
		return new PCDMISFilterObj(this, i_RawPoints, i_FilteredPoints);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public IFilter CreateFilter(FilterTypeEnum i_enumFilterType, IOutlierRemoval i_OutlierRemoval, SerializableList<IPoint> i_RawPoints, SerializableList<IPoint> i_FilteredPoints)
	{
		// This uses the same mapping as the overload above, except that the specialised filters
		// receive an outlier-removal object instead of a center and vector. The three 2-series
		// types again return null.
		switch(i_enumFilterType)
		{
			case FilterTypeEnum.FILTERTYPE_GAUSSLSQ:
			{
				return new PCDMISFilterGaussObj(this, i_OutlierRemoval, i_RawPoints, i_FilteredPoints);
			}


			case FilterTypeEnum.FILTERTYPE_2RC:
			{
				return null;
			}


			case FilterTypeEnum.FILTERTYPE_2CR:
			{
				return null;
			}


			case FilterTypeEnum.FILTERTYPE_2RG:
			{
				return null;
			}


			case FilterTypeEnum.FILTERTYPE_CYLINDRICAL:
			{
				return new PCDMISFilterCylindricalObj(this, i_OutlierRemoval, i_RawPoints, i_FilteredPoints);
			}


			case FilterTypeEnum.FILTERTYPE_NOREJECTION:
			{
				break;
			}
		}

		// i_OutlierRemoval is not passed to the plain filter, so NOREJECTION and unlisted types
		// ignore it.
		return new PCDMISFilterObj(this, i_RawPoints, i_FilteredPoints);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public IOutlierRemoval CreateOutlier(Point3 i_Center, Point3 i_Vector, double i_dDiameter, double i_dStdDevOutlierMultiple)
	{
		// Center, vector, diameter and standard-deviation multiple are passed on unchecked. The
		// fifth argument is always null, and the manager itself is passed last.
		return new PCDMISOutlierRemovalObj(i_Center, i_Vector, i_dDiameter, i_dStdDevOutlierMultiple, null, this);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public int ProjectObjectPlane(Point3 i_obj_ctr, Point3 i_obj_vec, Point3 i_pln_ctr, Point3 i_pln_vec, ref Point3 o_ctr, ref Point3 o_vec)
	{
		// Calls the overload that takes a trailing integer, passing 0 for it.
		return ProjectObjectPlane(i_obj_ctr, i_obj_vec, i_pln_ctr, i_pln_vec, ref o_ctr, ref o_vec, 0);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public int IntersectCircleCircle(List<Point3> i_Ctrs, Point3 i_CirVec, List<double> i_Diams, ref Point3 o_MidPnt, ref Point3 o_IntPnt)
	{
		// Adds a trailing 0 in the same way as ProjectObjectPlane before calling the longer
		// overload.
		return IntersectCircleCircle(i_Ctrs, i_CirVec, i_Diams, ref o_MidPnt, ref o_IntPnt, 0);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public int IntersectLineLine(Point3 i_ln1_start, Point3 i_ln1_vec, Point3 i_ln2_start, Point3 i_ln2_end,
									Point3 i_ln2_vec, ref Point3 o_int_pnt, ref Point3 o_int_vec)
	{
		// Unlike the projection and circle-intersection wrappers, this one passes 1 as the
		// trailing integer. Both the start and end points of the second line are handed on, along
		// with its vector.
		return IntersectLineLine(i_ln1_start, i_ln1_vec, i_ln2_start, i_ln2_end,
								i_ln2_vec, ref o_int_pnt, ref o_int_vec, 1);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public int LeastSquareRemoveCircularOutliers (List<Point3> i_x, List<Point3> i_T,
													List<double> i_dTipRadii, ref int o_nNumValidInputs,
													ref List<bool> o_bRemovedIndices,
													ref Point3 io_dCntr, ref double io_dRad,
													Double i_dStdDevMultiplier, ref double o_dMaxDev,
													ref double o_dMinDev, ref double o_dStdDev)
	{
		// The four circular overloads form a chain in which each shorter form supplies defaults
		// for what it lacks: a null initial center, 0.0 initial diameter, false for using initial
		// information, and false for the final flag. None of them can set the final flag to true.
		return LeastSquareRemoveCircularOutliers(i_x, i_T, i_dTipRadii, ref o_nNumValidInputs, ref o_bRemovedIndices,
													ref io_dCntr, ref io_dRad,
													i_dStdDevMultiplier, ref o_dMaxDev, ref o_dMinDev, ref o_dStdDev,
													null, 0.0,
													false, false);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public int LeastSquareRemoveCircularOutliers (List<Point3> i_x, List<Point3> i_T,
													List<double> i_dTipRadii, ref int o_nNumValidInputs,
													ref List<bool> o_bRemovedIndices,
													ref Point3 io_dCntr, ref double io_dRad,
													Double i_dStdDevMultiplier, ref double o_dMaxDev,
													ref double o_dMinDev, ref double o_dStdDev, Point3 i_dInitXYZ)
	{
		// The initial center is passed through, while the initial diameter defaults to 0.0 and
		// both flags default to false.
		return LeastSquareRemoveCircularOutliers(i_x, i_T, i_dTipRadii, ref o_nNumValidInputs, ref o_bRemovedIndices,
													ref io_dCntr, ref io_dRad,
													i_dStdDevMultiplier, ref o_dMaxDev, ref o_dMinDev, ref o_dStdDev,
													i_dInitXYZ, 0.0, false, false);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public int LeastSquareRemoveCircularOutliers (List<Point3> i_x, List<Point3> i_T,
													List<double> i_dTipRadii, ref int o_nNumValidInputs,
													ref List<bool> o_bRemovedIndices,
													ref Point3 io_dCntr, ref double io_dRad,
													Double i_dStdDevMultiplier, ref double o_dMaxDev,
													ref double o_dMinDev, ref double o_dStdDev, Point3 i_dInitXYZ, double i_dInitDiam)
	{
		// The initial center and diameter are passed through, and both trailing flags are false.
		return LeastSquareRemoveCircularOutliers(i_x, i_T, i_dTipRadii, ref o_nNumValidInputs, ref o_bRemovedIndices,
													ref io_dCntr, ref io_dRad,
													i_dStdDevMultiplier, ref o_dMaxDev, ref o_dMinDev, ref o_dStdDev,
													i_dInitXYZ, i_dInitDiam, false, false);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public int LeastSquareRemoveCircularOutliers (List<Point3> i_x, List<Point3> i_T,
													List<double> i_dTipRadii, ref int o_nNumValidInputs,
													ref List<bool> o_bRemovedIndices,
													ref Point3 io_dCntr, ref double io_dRad,
													Double i_dStdDevMultiplier, ref double o_dMaxDev,
													ref double o_dMinDev, ref double o_dStdDev, Point3 i_dInitXYZ,
													double i_dInitDiam, Boolean i_bUseInitialInfo)
	{
		// The caller's choice to use initial information is passed through, while the last flag is
		// still forced to false.
		return LeastSquareRemoveCircularOutliers(i_x, i_T, i_dTipRadii, ref o_nNumValidInputs, ref o_bRemovedIndices,
													ref io_dCntr, ref io_dRad,
													i_dStdDevMultiplier, ref o_dMaxDev, ref o_dMinDev, ref o_dStdDev,
													i_dInitXYZ, i_dInitDiam, i_bUseInitialInfo, false);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public int LeastSquareRemoveEllipticalOutliers (List<Point3> i_x, List<Point3> i_T,
													List<double> i_dTipRadii, ref int o_nNumValidInputs,
													ref List<bool> o_bRemovedIndices,
													ref Point3 io_dCntr, ref double io_dTheta,
													ref double io_dARad, ref double io_dBRad,
													Double i_dStdDevMultiplier, ref double o_dMaxDev,
													ref double o_dMinDev, ref double o_dStdDev)
	{
		// The elliptical overloads default the initial center to null and the initial angle and
		// both initial diameters to 0.0. Both trailing flags are false unless the caller supplies
		// the first of them.
		return LeastSquareRemoveEllipticalOutliers(i_x, i_T, i_dTipRadii, ref o_nNumValidInputs, ref o_bRemovedIndices,
													ref io_dCntr, ref io_dTheta,
													ref io_dARad, ref io_dBRad,
													i_dStdDevMultiplier, ref o_dMaxDev, ref o_dMinDev, ref o_dStdDev,
													null, 0.0, 0.0, 0.0,
													false, false);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public int LeastSquareRemoveEllipticalOutliers (List<Point3> i_x, List<Point3> i_T,
													List<double> i_dTipRadii, ref int o_nNumValidInputs,
													ref List<bool> o_bRemovedIndices,
													ref Point3 io_dCntr, ref double io_dTheta,
													ref double io_dARad, ref double io_dBRad,
													Double i_dStdDevMultiplier, ref double o_dMaxDev,
													ref double o_dMinDev, ref double o_dStdDev, Point3 i_dInitXYZ)
	{
		// Only the initial center is taken from the caller. Angle, both diameters and both flags
		// keep their defaults.
		return LeastSquareRemoveEllipticalOutliers(i_x, i_T, i_dTipRadii, ref o_nNumValidInputs, ref o_bRemovedIndices,
													ref io_dCntr, ref io_dTheta,
													ref io_dARad, ref io_dBRad,
													i_dStdDevMultiplier, ref o_dMaxDev, ref o_dMinDev, ref o_dStdDev,
													i_dInitXYZ, 0.0, 0.0, 0.0,
													false, false);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public int LeastSquareRemoveEllipticalOutliers (List<Point3> i_x, List<Point3> i_T,
													List<double> i_dTipRadii, ref int o_nNumValidInputs,
													ref List<bool> o_bRemovedIndices,
													ref Point3 io_dCntr, ref double io_dTheta,
													ref double io_dARad, ref double io_dBRad,
													Double i_dStdDevMultiplier, ref double o_dMaxDev,
													ref double o_dMinDev, ref double o_dStdDev, Point3 i_dInitXYZ, double i_dInitTheta)
	{
		// The caller's initial center and angle are used, while both initial diameters stay at
		// 0.0.
		return LeastSquareRemoveEllipticalOutliers(i_x, i_T, i_dTipRadii, ref o_nNumValidInputs, ref o_bRemovedIndices,
													ref io_dCntr, ref io_dTheta,
													ref io_dARad, ref io_dBRad,
													i_dStdDevMultiplier, ref o_dMaxDev, ref o_dMinDev, ref o_dStdDev,
													i_dInitXYZ, i_dInitTheta, 0.0, 0.0,
													false, false);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public int LeastSquareRemoveEllipticalOutliers (List<Point3> i_x, List<Point3> i_T,
													List<double> i_dTipRadii, ref int o_nNumValidInputs,
													ref List<bool> o_bRemovedIndices,
													ref Point3 io_dCntr, ref double io_dTheta,
													ref double io_dARad, ref double io_dBRad,
													Double i_dStdDevMultiplier, ref double o_dMaxDev,
													ref double o_dMinDev, ref double o_dStdDev, Point3 i_dInitXYZ,
													double i_dInitTheta, double i_dInitDiam_a)
	{
		// The first initial diameter comes from the caller, and the second is still 0.0.
		return LeastSquareRemoveEllipticalOutliers(i_x, i_T, i_dTipRadii, ref o_nNumValidInputs, ref o_bRemovedIndices,
													ref io_dCntr, ref io_dTheta,
													ref io_dARad, ref io_dBRad,
													i_dStdDevMultiplier, ref o_dMaxDev, ref o_dMinDev, ref o_dStdDev,
													i_dInitXYZ, i_dInitTheta, i_dInitDiam_a, 0.0,
													false, false);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public int LeastSquareRemoveEllipticalOutliers (List<Point3> i_x, List<Point3> i_T,
													List<double> i_dTipRadii, ref int o_nNumValidInputs,
													ref List<bool> o_bRemovedIndices,
													ref Point3 io_dCntr, ref double io_dTheta,
													ref double io_dARad, ref double io_dBRad,
													Double i_dStdDevMultiplier, ref double o_dMaxDev,
													ref double o_dMinDev, ref double o_dStdDev, Point3 i_dInitXYZ,
													double i_dInitTheta, double i_dInitDiam_a, double i_dInitDiam_b)
	{
		// All four initial values come from the caller, and both trailing flags remain false.
		return LeastSquareRemoveEllipticalOutliers(i_x, i_T, i_dTipRadii, ref o_nNumValidInputs, ref o_bRemovedIndices,
													ref io_dCntr, ref io_dTheta,
													ref io_dARad, ref io_dBRad,
													i_dStdDevMultiplier, ref o_dMaxDev, ref o_dMinDev, ref o_dStdDev,
													i_dInitXYZ, i_dInitTheta, i_dInitDiam_a, i_dInitDiam_b,
													false, false);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public int LeastSquareRemoveEllipticalOutliers (List<Point3> i_x, List<Point3> i_T,
													List<double> i_dTipRadii, ref int o_nNumValidInputs,
													ref List<bool> o_bRemovedIndices,
													ref Point3 io_dCntr, ref double io_dTheta,
													ref double io_dARad, ref double io_dBRad,
													Double i_dStdDevMultiplier, ref double o_dMaxDev,
													ref double o_dMinDev, ref double o_dStdDev, Point3 i_dInitXYZ,
													double i_dInitTheta, double i_dInitDiam_a, double i_dInitDiam_b,
													Boolean i_bUseInitialInfo)
	{
		// The use-initial-info flag is passed through, while the final flag is always false from
		// these wrappers.
		return LeastSquareRemoveEllipticalOutliers(i_x, i_T, i_dTipRadii, ref o_nNumValidInputs, ref o_bRemovedIndices,
													ref io_dCntr, ref io_dTheta,
													ref io_dARad, ref io_dBRad,
													i_dStdDevMultiplier, ref o_dMaxDev, ref o_dMinDev, ref o_dStdDev,
													i_dInitXYZ, i_dInitTheta, i_dInitDiam_a, i_dInitDiam_b,
													i_bUseInitialInfo, false);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public int LeastSquareRemoveLineOutliers (List<Point3> i_x, List<Point3> i_v,
												List<Double> i_dTipRadii, ref int o_nNumValidInputs,
												Point3 i_compRefVector, ref List<bool> o_bRemovedIndices,
												Point3 i_dCntr, Point3 i_dVect, ref double o_dLength,
												Double i_dStdDevMultiplier, ref double o_dMaxDev,
												ref double o_dMinDev, ref double o_dStdDev)
	{
		// The line overloads default the initial point and initial vector to null and all three
		// trailing flags to false. Center, vector and compensation reference vector are passed
		// straight through in every form.
		return LeastSquareRemoveLineOutliers(i_x, i_v, i_dTipRadii, ref o_nNumValidInputs, i_compRefVector,
												ref o_bRemovedIndices, i_dCntr, i_dVect, ref o_dLength,
												i_dStdDevMultiplier, ref o_dMaxDev, ref o_dMinDev, ref o_dStdDev,
												null, null, false, false, false);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public int LeastSquareRemoveLineOutliers (List<Point3> i_x, List<Point3> i_v,
												List<Double> i_dTipRadii, ref int o_nNumValidInputs,
												Point3 i_compRefVector, ref List<bool> o_bRemovedIndices,
												Point3 i_dCntr, Point3 i_dVect, ref double o_dLength,
												Double i_dStdDevMultiplier, ref double o_dMaxDev,
												ref double o_dMinDev, ref double o_dStdDev, Point3 i_initXYZ)
	{
		// The initial point comes from the caller, and the initial vector stays null.
		return LeastSquareRemoveLineOutliers(i_x, i_v, i_dTipRadii, ref o_nNumValidInputs, i_compRefVector,
												ref o_bRemovedIndices, i_dCntr, i_dVect, ref o_dLength,
												i_dStdDevMultiplier, ref o_dMaxDev, ref o_dMinDev, ref o_dStdDev,
												i_initXYZ, null, false, false, false);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public int LeastSquareRemoveLineOutliers (List<Point3> i_x, List<Point3> i_v,
												List<Double> i_dTipRadii, ref int o_nNumValidInputs,
												Point3 i_compRefVector, ref List<bool> o_bRemovedIndices,
												Point3 i_dCntr, Point3 i_dVect, ref double o_dLength,
												Double i_dStdDevMultiplier, ref double o_dMaxDev,
												ref double o_dMinDev, ref double o_dStdDev, Point3 i_initXYZ,
												Point3 i_initVector)
	{
		// Both the initial point and the initial vector come from the caller, and all three flags
		// are still false.
		return LeastSquareRemoveLineOutliers(i_x, i_v, i_dTipRadii, ref o_nNumValidInputs, i_compRefVector,
												ref o_bRemovedIndices, i_dCntr, i_dVect, ref o_dLength,
												i_dStdDevMultiplier, ref o_dMaxDev, ref o_dMinDev, ref o_dStdDev,
												i_initXYZ, i_initVector, false, false, false);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public int LeastSquareRemoveLineOutliers (List<Point3> i_x, List<Point3> i_v,
												List<Double> i_dTipRadii, ref int o_nNumValidInputs,
												Point3 i_compRefVector, ref List<bool> o_bRemovedIndices,
												Point3 i_dCntr, Point3 i_dVect, ref double o_dLength,
												Double i_dStdDevMultiplier, ref double o_dMaxDev,
												ref double o_dMinDev, ref double o_dStdDev, Point3 i_initXYZ,
												Point3 i_initVector, Boolean i_bUseInitialInfo)
	{
		// The use-initial-info flag is passed through, and the other two flags stay false.
		return LeastSquareRemoveLineOutliers(i_x, i_v, i_dTipRadii, ref o_nNumValidInputs, i_compRefVector,
												ref o_bRemovedIndices, i_dCntr, i_dVect, ref o_dLength,
												i_dStdDevMultiplier, ref o_dMaxDev, ref o_dMinDev, ref o_dStdDev,
												i_initXYZ, i_initVector, i_bUseInitialInfo, false, false);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public int LeastSquareRemoveLineOutliers (List<Point3> i_x, List<Point3> i_v,
												List<Double> i_dTipRadii, ref int o_nNumValidInputs,
												Point3 i_compRefVector, ref List<bool> o_bRemovedIndices,
												Point3 i_dCntr, Point3 i_dVect, ref double o_dLength,
												Double i_dStdDevMultiplier, ref double o_dMaxDev,
												ref double o_dMinDev, ref double o_dStdDev, Point3 i_initXYZ,
												Point3 i_initVector, Boolean i_bUseInitialInfo, Boolean i_bUseVectors)
	{
		// The vector-use flag is passed through as well. The third trailing flag is false in every
		// line overload shown.
		return LeastSquareRemoveLineOutliers(i_x, i_v, i_dTipRadii, ref o_nNumValidInputs, i_compRefVector,
												ref o_bRemovedIndices, i_dCntr, i_dVect, ref o_dLength,
												i_dStdDevMultiplier, ref o_dMaxDev, ref o_dMinDev, ref o_dStdDev,
												i_initXYZ, i_initVector, i_bUseInitialInfo, i_bUseVectors, false);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public int LeastSquareRemovePlaneOutliers (List<Point3> i_x, List<Point3> i_v,
												List<Double> i_dTipRadii, ref int o_nNumValidInputs,
												ref List<bool> o_bRemovedIndices,
												Point3 i_dCntr, Point3 i_dVect, Double i_dStdDevMultiplier,
												ref double o_dMaxDev, ref double o_dMinDev, ref double o_dStdDev)
	{
		// The plane overloads default the initial point and initial vector to null and both
		// trailing flags to false.
		return LeastSquareRemovePlaneOutliers(i_x, i_v, i_dTipRadii, ref o_nNumValidInputs, ref o_bRemovedIndices,
												i_dCntr, i_dVect, i_dStdDevMultiplier, ref o_dMaxDev, ref o_dMinDev,
												ref o_dStdDev, null, null, false, false);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public int LeastSquareRemovePlaneOutliers (List<Point3> i_x, List<Point3> i_v,
												List<Double> i_dTipRadii, ref int o_nNumValidInputs,
												ref List<bool> o_bRemovedIndices,
												Point3 i_dCntr, Point3 i_dVect, Double i_dStdDevMultiplier,
												ref double o_dMaxDev, ref double o_dMinDev, ref double o_dStdDev,
												Point3 i_initXYZ)
	{
		// The initial point is taken from the caller, and the initial vector stays null.
		return LeastSquareRemovePlaneOutliers(i_x, i_v, i_dTipRadii, ref o_nNumValidInputs, ref o_bRemovedIndices,
												i_dCntr, i_dVect, i_dStdDevMultiplier, ref o_dMaxDev, ref o_dMinDev,
												ref o_dStdDev, i_initXYZ, null, false, false);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public int LeastSquareRemovePlaneOutliers (List<Point3> i_x, List<Point3> i_v,
												List<Double> i_dTipRadii, ref int o_nNumValidInputs,
												ref List<bool> o_bRemovedIndices,
												Point3 i_dCntr, Point3 i_dVect, Double i_dStdDevMultiplier,
												ref double o_dMaxDev, ref double o_dMinDev, ref double o_dStdDev,
												Point3 i_initXYZ, Point3 i_initVector)
	{
		// Both initial values come from the caller, and both flags remain false.
		return LeastSquareRemovePlaneOutliers(i_x, i_v, i_dTipRadii, ref o_nNumValidInputs, ref o_bRemovedIndices,
												i_dCntr, i_dVect, i_dStdDevMultiplier, ref o_dMaxDev, ref o_dMinDev,
												ref o_dStdDev, i_initXYZ, i_initVector, false, false);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public int LeastSquareRemovePlaneOutliers (List<Point3> i_x, List<Point3> i_v,
												List<Double> i_dTipRadii, ref int o_nNumValidInputs,
												ref List<bool> o_bRemovedIndices,
												Point3 i_dCntr, Point3 i_dVect, Double i_dStdDevMultiplier,
												ref double o_dMaxDev, ref double o_dMinDev, ref double o_dStdDev,
												Point3 i_initXYZ, Point3 i_initVector, Boolean i_bUseInitialInfo)
	{
		// The use-initial-info flag is passed through, while the last flag is always false from
		// these wrappers.
		return LeastSquareRemovePlaneOutliers(i_x, i_v, i_dTipRadii, ref o_nNumValidInputs, ref o_bRemovedIndices,
												i_dCntr, i_dVect, i_dStdDevMultiplier, ref o_dMaxDev, ref o_dMinDev,
												ref o_dStdDev, i_initXYZ, i_initVector, i_bUseInitialInfo, false);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////
	protected virtual void Dispose( Boolean isDisposing )
	{
		// Called with false, the method releases nothing. Only the true path, which the public
		// Dispose uses, clears the routine reference.
		if (isDisposing)
		{
			// Only the routine reference is cleared. Path, culture, part program manager and the
			// initialized flag keep their values, and calling this again just assigns null once
			// more.
			this.dii();
		}
	}


	//////////////////////////////////////////////////////////////////////////////////////////////////////////

	public void Dispose()
	{
		Dispose(true);

		// Tells the runtime not to run a finalizer for this object, because cleanup has already
		// been done through the true path.
		GC.SuppressFinalize(this);
		// Keeps the object reachable up to this point, so it cannot be collected while Dispose is
		// still running.
		GC.KeepAlive(this);
	}

	//////////////////////////////////////////////////////////////////////////////////////////////////////////
}
