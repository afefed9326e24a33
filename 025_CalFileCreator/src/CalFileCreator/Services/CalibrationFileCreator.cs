using CalFileCreator.Exceptions;
using CalFileCreator.Models;
using CalFileCreator.Views.MainView;
using PCDLRN;
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Media.Media3D;
using System.Xml.Serialization;

namespace CalFileCreator.Services
{
	public class CalibrationFileCreator
	{
		//Private variables
		private Application pcdApp = null;
		private PartProgram pcdPrg = null;
		int hitAmount = 0;
		int exportedHitCount = 0;

		//variables set by the GUI
		private MainViewModel mainViewModel = null;
		private bool useBallCenter = true;
		private double unitConversion = 1.0;

		// constructor
		public CalibrationFileCreator(MainViewModel in_viewModel, bool in_useBallCenter)
		{
			mainViewModel = in_viewModel;
			useBallCenter = in_useBallCenter;
		}

		public void connectToPcdmis()
		{
			pcdApp = PcdmisApplicationService.ConnectToPcdmis();
		}

		public void disconnectToPcdmis()
		{
			pcdApp = null;
			pcdPrg = null;
			// Dropping the references and forcing a collection allows the automation objects to be
			// released.
			GC.Collect();
		}

		/// <summary>
		/// Check if is ready to generate the CAL file in the current routine
		/// and use the inputs
		/// </summary>
		/// <returns>True if ready, False otherwise</returns>
		public bool checkIfIsReadyToCreate()
		{
			// A missing connection means "not ready". An open connection with no active routine is
			// an error instead.
			if (this.pcdApp == null)
			{
				return false;
			}

			pcdPrg = pcdApp.ActivePartProgram;
			if (pcdPrg == null)
			{
				throw new PcdmisNoActiveProgramException();
			}

			// The conversion is read again on each run because the active routine, and so its
			// units, can change between runs.
			unitConversion = getUnitConversion();

			return true;
		}

		/// <summary>
		/// Get index of the start and end command for the list of commands that are exported in the CAL file
		/// </summary>
		/// <returns>
		/// Tuple.item1 the index of first command in the list, -1 there is no such command in the list
		/// Tuple.item2 the index of last command in the list </returns>
		private Tuple<int, int> getStartLastCommandIndexForCAL()
		{
			int amountCommands = getRoutineCommandCount();
			int lastCommandIndex = -1;
			int firstCommandIndex = -1;
			//iterate the commands backward to get the last command for CAL 
			for (int i = amountCommands; i > 0; i--)
			{
				Command cmd = pcdPrg.Commands.Item(i);

				//The search will be stopped when the end align command is found or the Run out of scope
				if (firstCommandIndex == -1 && cmd.Type == OBTYPE.END_ALIGN)
				{
					firstCommandIndex = i;
					break;
				}

				// Because the walk goes backward, the final value is the lowest-indexed dimension
				// found after the alignment. Without any dimension, the export runs to the last
				// command.
				if (cmd.IsDimension)
				{
					lastCommandIndex = i;
					continue;
				}
			}

			// If no dimension follows the alignment, the whole tail of the routine is exported.
			if (lastCommandIndex == -1)
			{
				lastCommandIndex = amountCommands;
			}

			return Tuple.Create(firstCommandIndex, lastCommandIndex);
		}


		/// <summary>
		/// Check if the hits are distributed evenly on portiong of features. The portions
		/// are defined by NumRow.
		/// - Points hits would return true.
		/// - All the scan hits and self centering point hits are not in this case.
		/// </summary>
		/// <param name="inCommand"></param>
		/// <returns></returns>
		private bool areHitsDistributedEvenly(Command inCommand)
		{
			// these are the type short name for given strategy.
			const int SURFACE_ROUGHSCAN_STRATEGY = 9;//ss
			const int SURFACE_FINESCAN_STRATEGY = 11;//ss
			const int POINTS_CURVE_STRATEGY = 13;//cl
			const int POINTS_SURFACE_STRATEGY = 14;//sp

			var strategyType = inCommand.Strategies.CurrentStrategy.Type;

			return (strategyType == SURFACE_FINESCAN_STRATEGY ||
					strategyType == SURFACE_ROUGHSCAN_STRATEGY ||
					strategyType == POINTS_CURVE_STRATEGY ||
					strategyType == POINTS_SURFACE_STRATEGY);
		}

		/// <summary>
		/// Get tip radius from the feature command.
		/// </summary>
		/// <param name="featureCommand">the feature command to retrieve tip radius</param>
		/// <returns>the tip radius, 0 if the ball center is not used.</returns>
		private double getTipRadius(FeatCmd featureCommand)
		{
			double radius = 0;
			// With surface points selected, the radius written is 0, so consumers do not offset
			// the surface hit a second time.
			if (this.useBallCenter)
			{
				PointData pointRadDataType = System.Activator.CreateInstance(System.Type.GetTypeFromProgID("PCDLRN.PointData")) as PointData;
				featureCommand.GetData(ref pointRadDataType, FDATA_TYPES.FDATA_TIPRADIUS, FDATA_DATASET.FDATA_MEAS, FDATA_COORDSYS.FDATA_PART, "", ENUM_PLANE_TYPE.PLANE_TOP);
				radius = pointRadDataType.X * unitConversion;
			}

			return radius;
		}

		/// <summary>
		/// Get points from self centering type probe. Reference : Scanning Strategy
		/// </summary>
		/// <param name="inCommand">a Command</param>
		/// <returns>A point</returns>
		private Point getPointFromSelfCenteringPoint(Command inCommand)
		{
			FeatCmd featureCommand = inCommand.FeatureCommand;
			if (featureCommand == null)
			{
				return null;
			}

			// Ball centre mode exports FINAL hits. Otherwise it exports surface-compensated hits.
			FHITDATA_TYPES hitType = useBallCenter ? FHITDATA_TYPES.FHITDATA_FINAL : FHITDATA_TYPES.FHITDATA_FINAL_SURFACE;
			double radius = getTipRadius(featureCommand);

			exportedHitCount++;
			// hitAmount comes from countHitsForAllExportingFeatures. It must be counted before any
			// hit export, or this division by zero throws. The integer percentage rounds down, for
			// example 7 * 100 / 30 = 23.
			mainViewModel.ProgressValue = (exportedHitCount * 100) / hitAmount;

			PointData hitData = featureCommand.GetHit(1, hitType, FDATA_DATASET.FDATA_MEAS, FDATA_COORDSYS.FDATA_PART, "", ENUM_PLANE_TYPE.PLANE_TOP);

			Point hit = new Point()
			{
				X = hitData.X * unitConversion,
				Y = hitData.Y * unitConversion,
				Z = hitData.Z * unitConversion,
				ER = radius
			};

			return hit;
		}

		/// <summary>
		/// Get points from command referencing analog scanning strategy.
		/// </summary>
		/// <param name="inCommand">only single Command referencing Analog Scanning (Scanning Strategy) is valid only
		/// or DCC Scan <see cref="OBTYPE.DCCSCAN_OBJECT"/></param>
		/// <param name="cancellationToken"></param>
		/// <returns>The list of points.</returns>
		private async Task<Tuple<List<int>, List<Point>>> getPointsFromAnalogScanningStrategyAsync(Command inCommand, CancellationToken cancellationToken)
		{
			List<Point> points = new List<Point>();
			List<int> scanEndIndices = new List<int>();

			FeatCmd featureCommand = inCommand.FeatureCommand;

			if (featureCommand == null) {
				return Tuple.Create(scanEndIndices, points);
			}

			List<Point> pointsBeforeBreak = new List<Point>();

			int hitsInFeature = featureCommand.NumHits;

			if (areHitsDistributedEvenly(inCommand))
			{
				int numRows = featureCommand.NumRows;
				// Integer division sets the row length. For example, 10 hits in 3 rows gives 3
				// hits per row and ends at 2 and 5. The leftover hits fall into the last row,
				// which runs to the end of the list in generateCALDataFromCommandAsync.
				int hitsPerRow = hitsInFeature / numRows;

				// The loop stops at numRows - 1 because the last row needs no end index; it is
				// closed by the final point.
				for (int i = 1; i < numRows; i++)
				{
					scanEndIndices.Add(i * hitsPerRow - 1);
				}
			}
			else
			{
				// there is an SetUp which is looped, this setup could be derived from different
				// Command in which toolkit data have to be extracted from the second one.
				// Example : LASER_SURFACE_SCAN and C_SURFACE_SCAN have SurfaceScanSetup
				// which is byproduct.
				// There's no documentation on OBTYPE counterpart type for this.
				string nominalPathPointType = (string)inCommand.GetToolkitData("SelectedStrategy.NominalPathPointType");

				List<int> breakIndices = findBreakIndices(nominalPathPointType);

				if (breakIndices.Count > 0)
				{
					string nominalPathPoints = (string)inCommand.GetToolkitData("SelectedStrategy.NominalPath");


					pointsBeforeBreak = getPointsBeforeBreaks(nominalPathPoints, breakIndices);
				}
			}

			FHITDATA_TYPES hitType = useBallCenter ? FHITDATA_TYPES.FHITDATA_FINAL : FHITDATA_TYPES.FHITDATA_FINAL_SURFACE;
			double radius = getTipRadius(featureCommand);

			return await Task.Run(() =>
			{
				for (int i = 1; i <= hitsInFeature; i++)
				{
					if (cancellationToken.IsCancellationRequested)
						throw new CreationCancelledException();

					exportedHitCount++;
					mainViewModel.ProgressValue = (exportedHitCount * 100) / hitAmount;

					PointData hitData = featureCommand.GetHit(i, hitType, FDATA_DATASET.FDATA_MEAS, FDATA_COORDSYS.FDATA_PART, "", ENUM_PLANE_TYPE.PLANE_TOP);

					Point point = new Point()
					{
						X = hitData.X * unitConversion,
						Y = hitData.Y * unitConversion,
						Z = hitData.Z * unitConversion,
						ER = radius
					};

					points.Add(point);
				}

				// Break-derived ends are used only when no even row split was made. The two
				// sources never mix in one feature.
				if (scanEndIndices.Count == 0 && pointsBeforeBreak.Count > 0)
				{
					foreach (Point point in pointsBeforeBreak)
					{
						// The scan end indices are 0-based positions in the measured points list.
						// Each one is the measured hit nearest to a nominal point just before a
						// break, so a scan ends wherever the measured path comes closest to that
						// nominal break.
						scanEndIndices.Add(findClosestPointIndex(points, point));
					}
				}
				return Tuple.Create(scanEndIndices, points);
			}, cancellationToken);
		}


		/// <summary>
		/// Get points from command.
		/// </summary>
		/// <param name="inCommand"></param>
		/// <param name="cancellationToken"></param>
		/// <returns>The list of points.</returns>
		private async Task<List<Point>> getPointsFromCommandAsync(Command inCommand, CancellationToken cancellationToken)
		{
			List<Point> points = new List<Point>();

			FHITDATA_TYPES hitType = useBallCenter ? FHITDATA_TYPES.FHITDATA_FINAL : FHITDATA_TYPES.FHITDATA_FINAL_SURFACE;

			FeatCmd featureCommand = inCommand.FeatureCommand;
			double radius = getTipRadius(featureCommand);

			return await Task.Run(() =>
			{
				for (int i = 1; i <= featureCommand.NumHits; i++)
				{
					if (cancellationToken.IsCancellationRequested)
						throw new CreationCancelledException();

					exportedHitCount++;
					mainViewModel.ProgressValue = (exportedHitCount * 100) / hitAmount;

					PointData hitData = featureCommand.GetHit(i, hitType, FDATA_DATASET.FDATA_MEAS, FDATA_COORDSYS.FDATA_PART, "", ENUM_PLANE_TYPE.PLANE_TOP);

					Point point = new Point()
					{
						X = hitData.X * unitConversion,
						Y = hitData.Y * unitConversion,
						Z = hitData.Z * unitConversion,
						ER = radius
					};

					points.Add(point);
				}
				return points;
			}, cancellationToken);
		}


		/// <summary>
		/// Get Record list from measured command type.
		/// </summary>
		/// <param name="inCommand"></param>
		/// <param name="commandsInRoutine"></param>
		/// <param name="iterIndex"></param>
		/// <returns>The records that parse the command hits.</returns>
		private Tuple<List<Record>, int> getRecordsFromMeasuredFeature(Command inCommand, Commands commandsInRoutine, int iterIndex)
		{
			List<Record> records = getRecordsFromFeatureHits(inCommand);

			int i;

			for (i = iterIndex; i < commandsInRoutine.Count; i++)
			{
				Command cmd = commandsInRoutine.Item(i);

				//check if the next hit on next command is meseaured feature and type == PtMeas
				if (cmd.Type == OBTYPE.END_MEASURED_FEATURE)
				{
					break;
				}
			}

			// The returned index points just past END_MEASURED_FEATURE. Commands inside the
			// measured feature, such as manual hits, are skipped and not exported on their own.
			iterIndex = i + 1;

			return Tuple.Create(records, iterIndex);
		}


		/// <summary>
		/// Get Record list from FeatureCommand hits.
		/// </summary>
		/// <param name="inCommand"></param>
		/// <returns>The records that parse the command hits</returns>
		private List<Record> getRecordsFromFeatureHits(Command inCommand)
		{
			List<Record> records = new List<Record>();
			FHITDATA_TYPES hitType = useBallCenter ? FHITDATA_TYPES.FHITDATA_FINAL : FHITDATA_TYPES.FHITDATA_FINAL_SURFACE;

			//for feature command where command hit triggering is involved. the FeatureCommand 
			//of type DCCFeatCmd.
			string releatedCommandId = inCommand.ID;
			FeatCmd featureCommand = inCommand.FeatureCommand;


			/* The reason we use ID rather than GetToolkitData("MeasuredFeatureName") which 
			 * can be located on PCDMIS>Tools>DevScriptAssistance>Toolkits tree view>Toolkit 
			 * Options > Measured Features.
			 * 
			 * The Reason is that GetToolkitData("MeasuredFeatureName") returns the 
			 * FeatureCommand's RelatedControllWordCommand which may differ from command's Id
			 * */


			if (featureCommand == null)
			{
				return records;
			}
			double radius = getTipRadius(featureCommand);

			for (int i = 1; i <= featureCommand.NumHits; i++)
			{
				Record record = new Record
				{
					type = "PtMeas",
					label = releatedCommandId + "_Point" + i,
					points = new List<Point>()
				};

				exportedHitCount++;
				mainViewModel.ProgressValue = (exportedHitCount * 100) / hitAmount;

				//for feature command where command hit triggering is involved.
				PointData hitData = featureCommand.GetHit(i, hitType, FDATA_DATASET.FDATA_MEAS, FDATA_COORDSYS.FDATA_PART, "", ENUM_PLANE_TYPE.PLANE_TOP);

				record.points.Add(new Point()
				{
					X = hitData.X * unitConversion,
					Y = hitData.Y * unitConversion,
					Z = hitData.Z * unitConversion,
					ER = radius
				});

				records.Add(record);
			}
			return records;
		}

		/// <summary>
		/// Check if the current command is provided probe as self-centering type probe, which
		/// can only compose a single point.
		/// </summary>
		/// <param name="command"></param>
		/// <returns></returns>
		private bool isSelfCenteringPoint(Command command)
		{
			const int CT_CONTACT_VECTOR_POINT_SCANNING_STRATEGY = 15; // Self-Centering type probe

			if (command.Type == OBTYPE.CONTACT_VECTOR_POINT_FEATURE)
			{
				Strategy s = command.Strategies.CurrentStrategy;

				if (s != null)
				{
					return (s.Type == CT_CONTACT_VECTOR_POINT_SCANNING_STRATEGY);
				}
			}
			return false;
		}


		/// <summary>
		/// Check if the current Command is using analog strategy
		/// P.S.  There are some command are separately without using existing
		/// option arguments. #The Analog Scanning Strategy can be seen on strategy editor
		/// which is different from the strategy regarded as command decision. 
		/// </summary>
		/// <param name="inCommand"></param>
		/// <returns></returns>
		private bool isAnalogStrategy(Command inCommand)
		{
			OBTYPE type = inCommand.Type;
			// These feature types are never handled as analog scans, even when a scanning strategy
			// is set.
			if (type == OBTYPE.CONTACT_VECTOR_POINT_FEATURE ||   //& for strategy is set to 15 and is not included in Analog_Scanning_Strategy
				type == OBTYPE.CONTACT_SURFACE_POINT_FEATURE ||  //!& for strategy is set to 97.[ctContactPntSrfGCodeStrategy]
				type == OBTYPE.CONTACT_EDGE_POINT_FEATURE ||     //!& for strategy is set to 97.[ctContactPntSrfGCodeStrategy]
				type == OBTYPE.CONTACT_ANGLE_POINT_FEATURE ||    //!& for strategy is set to 34000.[ctHistGCodeStrategy] is handle by Other Strategies
				type == OBTYPE.CONTACT_CORNER_POINT_FEATURE ||   //# for strategy is set to 34000.[ctHistGCodeStrategy]
				type == OBTYPE.CONTACT_HIGH_POINT_FEATURE ||     //# for strategy is set to 34001.[ctHistGCodeStrategy]
				type == OBTYPE.CONTACT_SLOT_ROUND_FEATURE ||     //# same use result on Contact_Vector_Point Strategy (2D, 3D)
				type == OBTYPE.CONTACT_SLOT_SQUARE_FEATURE ||    //# same use result on Contact_Vector_Point Strategy (2D, 3D)
				type == OBTYPE.CONTACT_SPHERE_FEATURE ||         //# same use result on Contact_Vector_Point Strategy (2D, 3D)
				type == OBTYPE.AUTO_POLYGON ||                   //# same use result on manual hitting
				type == OBTYPE.CONTACT_POLYGON_FEATURE ||        //# same use result on manual hitting
				type == OBTYPE.LASER_POLYGON_FEATURE ||          //?# Strategy Not Available. Maybe using legacy OBTYPE and Strategy
				type == OBTYPE.PLANNER_POLYGON_FEATURE ||        //?# Strategy Not Available. Maybe using legacy OBTYPE and Strategy
				type == OBTYPE.VISION_POLYGON_FEATURE)           //?# Strategy Not Available. Maybe using legacy OBTYPE and Strategy
			{
				return false;
			}

			if (inCommand.Strategies == null)
			{
				return false;
			}

			Strategy s = inCommand.Strategies.CurrentStrategy;

			// Strategy type -1 and the nominal and points scanning strategies are exported as
			// discrete hits rather than as an analog scan.
			if (s.Type == -1 || s.Type == (int)ES_STRATEGIES.ES_NOMINALDATA_SCANNING || s.Type == (int)ES_STRATEGIES.ES_POINTS_SCANNING_AUTOSPACING ||
				s.Type == (int)ES_STRATEGIES.ES_POINTS_SCANNING_FIXEDSPACING)
			{
				// -1 means there were no read-only Strategy(DCCdecide)
				// 3 means Nominal_Scanning is not included in given Command(DCCdecide)
				// 4 means Points_Scanning_Auto_Spacing is not included in given Command(DCCdecide)
				// 5 means Points_Scanning_Fixed_Spacing is not included in given Command(DCCdecide)
				return false;
			}

			return true;
		} 

		/// <summary>
		/// Get the full path and file name
		/// in format of 'path_to_file' + 'file-name' + '.CAL'
		/// </summary>
		/// <returns>The full path to the CAL file</returns>
		public string getCalFileFullName()
		{
			// pcdPrg.Path is joined directly to the name, so it must already end with a separator.
			return pcdPrg.Path + Path.GetFileNameWithoutExtension(pcdPrg.Name) + ".CAL";
		}

		public string getCALFileName()
		{
			return Path.GetFileNameWithoutExtension(pcdPrg.Name) + ".CAL";
		}

		/// <summary>
		/// Get the unit conversion of from inch to mm 
		/// </summary>
		/// <returns></returns>
		private double getUnitConversion()
		{
			double unitC = 1.0;

			// Inch routines are scaled to millimetres by 25.4. All other units are left unchanged.
			if (pcdPrg.Units == UNITTYPE.INCH)
				unitC = 25.4;

			return unitC;
		}

		/// <summary>
		/// Get the count of commands in the current routine
		/// </summary>
		/// <returns>Count, 0 if no commands</returns>
		private int getRoutineCommandCount()
		{
			return pcdPrg?.Commands?.Count ?? 0;
		}


		private string getRoutineName()
		{
			return pcdPrg?.Name ?? string.Empty;
		}

		private string getCommandID(int index)
		{
			return pcdPrg?.Commands.Item(index).ID;
		}


		private List<int> findBreakIndices(string nominalPathPointType)
		{
			List<int> breakIndices = new List<int>();

			using (MemoryStream memStream = new MemoryStream(Encoding.UTF8.GetBytes(nominalPathPointType)))
			using (StreamReader sr = new StreamReader(memStream))
			{
				string line = sr.ReadLine();
				int lineIndex = 0;
				while (line != null)
				{
					// Matching is exact and case-sensitive, and lines are numbered from 0.
					if (line.CompareTo("BREAK") == 0 || line.CompareTo("MOVE") == 0)
					{
						breakIndices.Add(lineIndex);
					}

					line = sr.ReadLine();
					lineIndex++;
				}
			}
			return breakIndices;
		}

		private List<Point> getPointsBeforeBreaks(string nominalPathPoints, List<int> breakIndices)
		{
			List<Point> pointsBeforeBreaks = new List<Point>();

			using (MemoryStream memStream = new MemoryStream(Encoding.UTF8.GetBytes(nominalPathPoints)))
			using (StreamReader sr = new StreamReader(memStream))
			{
				int breakIndex = 0;
				int lineIndex = 0;
				string line = sr.ReadLine();
				while (line != null)
				{
					// breakIndices comes from findBreakIndices, which numbers the lines of the
					// point-type list from 0. The nominal path is read line by line alongside it,
					// so the point taken is the one on the line just before each BREAK or MOVE.
					// For example, breaks at 4 and 9 pick the path lines 3 and 8.
					if (breakIndices[breakIndex] - 1 == lineIndex)
					{
						// This strips the first and last character of the line, then splits on
						// commas, and needs at least three parts for X, Y and Z. A line with fewer
						// parts still uses up its break, but continue skips the line advance, so
						// the same line is tested against the next break.
						string[] parts = line.Substring(1, line.Length - 2).Split(',');
						if (parts == null || parts.Length < 3)
						{
							breakIndex++;
							continue;
						}
						Point point = new Point(parts[0], parts[1], parts[2]);

						pointsBeforeBreaks.Add(point);

						breakIndex++;

						if (breakIndex == breakIndices.Count)
						{
							break;
						}
					}
					lineIndex++;
					line = sr.ReadLine();
				}
			}

			return pointsBeforeBreaks;
		}

		int findClosestPointIndex(List<Point> pointsList, Point targetPoint)
		{
			if (pointsList == null || pointsList.Count == 0 || targetPoint == null)
			{
				return -1; // Invalid input
			}

			int closestIndex = -1;
			double minDistance = double.MaxValue;

			for (int i = 0; i < pointsList.Count; i++)
			{
				// Ties keep the earliest index, because only a strictly smaller distance replaces
				// it.
				double distance = targetPoint.DistanceTo(pointsList[i]);
				if (distance < minDistance)
				{
					minDistance = distance;
					closestIndex = i;
				}
			}

			return closestIndex;
		}

		/// <summary>
		/// Count number of hits for the features for the CAL file, in the given range of commands
		/// This is by running through the commands one-by-one
		/// </summary>
		/// <param name="startIndex"></param>
		/// <param name="endIndex"></param>
		/// <param name="cancellationToken"></param>
		/// <returns>Task</returns>
		private Task countHitsForAllExportingFeatures(int startIndex, int endIndex, CancellationToken cancellationToken)
		{
			return Task.Run(() =>
			{
				var totalNumberOfCommands = (endIndex - startIndex) + 1;

				hitAmount = 0;
				for (int i = startIndex; i <= endIndex; i++)
				{
					if (cancellationToken.IsCancellationRequested)
						throw new CreationCancelledException();

					// This progress is relative to startIndex 0 rather than to the range, so it
					// can read above 100 before it is reset below.
					mainViewModel.ProgressValue = (i * 100.0) / totalNumberOfCommands;

					//count hits
					if (isCommandForCAL(i))
					{
						var returnValue = countHitsInCommand(i);

						// countHitsInCommand returns the last command it consumed, so the body of
						// a measured feature or scan is counted once and the loop continues after
						// it.
						i = returnValue.Item1;
						hitAmount += returnValue.Item2;
					}
				}

				mainViewModel.ProgressValue = 100;

				// The export counter restarts here, so the export's progress is measured against
				// the total just counted.
				exportedHitCount = 0;
			});
		}

		/// <summary>
		/// Forms of status messages to be sent to StatusBar according to input value.
		/// </summary>
		/// <param name="status"></param>
		private void sendStatusMessage(CALFileProcessStatus status)
		{
			if (this.pcdApp == null)
				return;

			if (status == CALFileProcessStatus.Completed)
			{
				mainViewModel.StatusMessage = LanguageManager.Instance["CreationCompleted"] + " " + mainViewModel.CALFileName;
				pcdApp.StatusBar = LanguageManager.Instance["CreationCompleted"] + " " + mainViewModel.CALFileName;
			}

			if (status == CALFileProcessStatus.Cancelled)
			{
				mainViewModel.StatusMessage = LanguageManager.Instance["OperationCancelled"] ?? "";
				pcdApp.StatusBar = LanguageManager.Instance["OperationCancelled"] ?? "";
			}
		}

		public void sendStatusMessage(string message)
		{
			if (pcdApp == null)
				return;

			pcdApp.StatusBar = message;
		}

		/// <summary>
		/// Count number of hits for the given command
		/// for measured feature command - loop till command type == "CEndMeasuredFeatureCmd"
		/// for feature command - just get the hit count
		/// </summary>
		/// <param name="index"></param>
		/// <returns>(int : index of last processed command, int : hit count)</returns>
		private Tuple<int, int> countHitsInCommand(int index)
		{
			Commands commands = pcdPrg?.Commands;
			Command command = commands.Item(index);

			if (command == null)
			{
				return Tuple.Create(index++, 0);
			}

			int hitCount = 0;

			// A DCC scan object is followed by its own scan commands up to END_MEASURED_FEATURE,
			// and all of their hits are summed.
			if (command.Type == OBTYPE.DCCSCAN_OBJECT)
			{
				//move till command is "CEndMeasuredFeatureCmd"
				int i = index + 1;
				for (; i <= commands.Count; i++)
				{
					Command tmpCmd = commands.Item(i);
					if (tmpCmd.Type == OBTYPE.END_MEASURED_FEATURE)
						break;

					FeatCmd featureCmd = commands.Item(i).FeatureCommand;
					hitCount += featureCmd.NumHits;
				}

				index = i;
			}
			else if (command.IsMeasuredFeature)
			{
				FeatCmd featureCmd = command.FeatureCommand;
				hitCount += featureCmd.NumHits;

				// skip to the end of the measured feature, needed for manual hit measurements
				int i = index + 1;
				for (; i <= commands.Count; i++)
				{
					Command tmpCmd = commands.Item(i);
					if (tmpCmd.Type == OBTYPE.END_MEASURED_FEATURE)
						break;
				}
				index = i;
			}
			else if (command.IsDCCFeature || command.IsBasicScan)
			{
				//only one command ...
				FeatCmd featureCmd = command.FeatureCommand;
				hitCount += featureCmd.NumHits;
			}

			return Tuple.Create(index, hitCount);
		}

		/// <summary>
		/// Check if command if should be exported to CAL file
		/// </summary>
		/// <param name="index"></param>
		/// <returns>True if command should be in CAL file, False otherwise</returns>
		private bool isCommandForCAL(int index)
		{
			Command cmd = pcdPrg?.Commands.Item(index);

			if (cmd == null) return false;

			// see if command is marked for export ...
			if (!cmd.Marked) return false;


			if (cmd.Type == OBTYPE.DCCSCAN_OBJECT ||
				cmd.IsBasicScan ||
				cmd.IsMeasuredFeature ||
				cmd.IsDCCFeature)
			{
				return true;
			}

			return false;
		}

		/// <summary>
		/// Asynchronous task to check validity and read Command of focus and create File 
		/// in XML format.
		/// </summary>
		/// <param name="token"></param>
		/// <returns></returns>
		public async Task<bool> createCALFileAsync(CancellationToken token)
		{
			try
			{
				if (checkIfIsReadyToCreate())
				{
					mainViewModel.CALFileName = getCalFileFullName();

					Sequence calSequence = new Sequence()
					{
						name = getRoutineName()
					};

					//check from start to end list
					Tuple<int, int> comStartLastIndex = getStartLastCommandIndexForCAL();


					int startIndex = comStartLastIndex.Item1;
					int endIndex = comStartLastIndex.Item2;


					// An index of -1 means no END_ALIGN was found before the end of the routine,
					// so nothing is exported.
					if (startIndex == -1)   //routine is empty ...
					{
						sendStatusMessage(LanguageManager.Instance["NoActiveRoutine"] + ".");
						return false;
					}

					//loop through commands and count hits
					await countHitsForAllExportingFeatures(startIndex, endIndex, token);

					// loop, pick up hits ...
					int i = startIndex;
					while (i <= endIndex)
					{
						if (token.IsCancellationRequested)
							throw new CreationCancelledException();


						if (isCommandForCAL(i) == true)
						{
							mainViewModel.StatusMessage = LanguageManager.Instance["ProcessingMessage"] + "  " + getCommandID(i) + " ...";

							Tuple<int, Sequence> output = await generateCALDataFromCommandAsync(i, calSequence, token);
							i = output.Item1;
							calSequence = output.Item2;
						}
						else
						{
							i++;
						}
					}

					string finalCALFileName = mainViewModel.CALFileName;


					XmlSerializer serializer = new XmlSerializer(typeof(Sequence));
					// The file is created or overwritten before serialising, and the finally block
					// closes it even if serialising fails.
					StreamWriter streamWriter = new StreamWriter(finalCALFileName);
					try
					{
						mainViewModel.StatusMessage = LanguageManager.Instance["WritingToFile"] + " " + finalCALFileName;

						XmlSerializerNamespaces xmlNS = new XmlSerializerNamespaces();
						// Adding an empty prefix and namespace stops the XML serializer from
						// writing the default xsi/xsd namespace attributes.
						xmlNS.Add("", "");
						serializer.Serialize(streamWriter, calSequence, xmlNS);

					}
					catch (Exception e)
					{
						mainViewModel.StatusMessage = e.Message;
						throw e;
					}
					finally
					{
						streamWriter.Flush();
						streamWriter.Close();
					}
				}

				// This also runs when checkIfIsReadyToCreate returned false, and it then returns
				// because pcdApp is null.
				sendStatusMessage(CALFileProcessStatus.Completed);
			}
			catch (Exception e)
			{
				if (e is PcdmisNoActiveProgramException)
				{
					mainViewModel.StatusMessage = LanguageManager.Instance["NoActiveRoutine"] + LanguageManager.Instance["quoteMark"];
				}
				else
				{
					mainViewModel.StatusMessage = LanguageManager.Instance["OperationCancelled"];
				}

				if (e is CreationCancelledException)
				{
					mainViewModel.IsCreatingCAL = false;
					sendStatusMessage(CALFileProcessStatus.Cancelled);
					mainViewModel.StatusMessage = LanguageManager.Instance["OperationCancelled"];
				}


				// Every failure, including cancellation, reaches the caller as a plain Exception
				// that carries the status text.
				throw new Exception(mainViewModel.StatusMessage);
			}
			finally
			{
				// EndCreatingTask always runs, whether the export succeeds, is cancelled, or
				// fails.
				mainViewModel.EndCreatingTask();
			}

			return true;
		}

		/// <summary>
		/// Get (CAL) data specification from command
		/// </summary>
		/// <param name="index"></param>
		/// <param name="calSequence"></param>
		/// <param name="cancellationToken"></param>
		/// <returns>Tuple : index ; sequence of records</returns>
		private async Task<Tuple<int, Sequence>> generateCALDataFromCommandAsync(int index, Sequence calSequence, CancellationToken cancellationToken)
		{
			Commands commandsInRoutine = pcdPrg?.Commands;
			Command command = commandsInRoutine.Item(index);
			int numberOfCommandsInRoutine = getRoutineCommandCount();

			if (command.Type == OBTYPE.DCCSCAN_OBJECT || command.IsBasicScan)
			{
				int iter = index;
				Boolean multiScans = false;

				if (command.Type == OBTYPE.DCCSCAN_OBJECT)
				{
					iter++;
					// The command after the first inner scan decides the label style. When a
					// second basic scan follows, each record gets a _ScanN suffix numbered from 1.
					Command nextCommand = commandsInRoutine.Item(iter + 1);
					multiScans = nextCommand.IsBasicScan;
				}

				// Scans are read until END_MEASURED_FEATURE. A lone basic scan leaves after one
				// record.
				while (index <= commandsInRoutine.Count)
				{
					if (commandsInRoutine.Item(iter).Type == OBTYPE.END_MEASURED_FEATURE)
					{
						break;
					}
					Record record = new Record();
					record.type = "ScanOnCurve";

					var measuredYType = string.Empty;
					if (multiScans)
					{
						measuredYType = string.Format("_Scan{0}", iter - index);
					}

					record.label = command.ID + measuredYType;

					Command measuredCommand = commandsInRoutine.Item(iter);
					List<Point> points = await getPointsFromCommandAsync(measuredCommand, cancellationToken);

					record.points.AddRange(points);
					calSequence.records.Add(record);

					if (command.IsBasicScan)
					{
						iter = iter + 1;
						break;
					}

					iter = iter + 1;
				}

				// index moves to the END_MEASURED_FEATURE command, or to the command after a basic
				// scan, and the caller resumes from there.
				command = commandsInRoutine.Item(iter);
				index = iter;
			}
			else if (command.IsMeasuredFeature)
			{
				Tuple<List<Record>, int> records = getRecordsFromMeasuredFeature(command, commandsInRoutine, index);
				calSequence.records.AddRange(records.Item1);
				index = records.Item2;
			}
			else if (command.IsDCCFeature)
			{
				if (isAnalogStrategy(command))
				{
					Tuple<List<int>, List<Point>> analogHitsData = await (getPointsFromAnalogScanningStrategyAsync(command, cancellationToken));
					List<Point> points = analogHitsData.Item2;
					List<int> endIndices = analogHitsData.Item1;

					if (endIndices.Count == 0)
					{
						Record record = new Record()
						{
							type = "ScanOnCurve",
							label = command.ID
						};
						record.points.AddRange(points);
						calSequence.records.Add(record);
					}
					else
					{
						int start = 0;
						int end = 0;

						// There is one more segment than there are end indices, because the tail
						// after the last end is also exported.
						int lastRowIndex = endIndices.Count + 1;

						for (int scanIndex = 0; scanIndex < lastRowIndex; scanIndex++)
						{
							string suffix = string.Format("_Scan{0}", scanIndex + 1);

							Record scan = new Record()
							{
								type = "ScanOnCurve",
								label = command.ID + suffix
							};

							// The last segment, and any segment past the stored ends, runs to the
							// final point. If an end index falls before start (for example a
							// repeated nearest-point index), the remaining segments are dropped.
							end = points.Count - 1;
							if (scanIndex < endIndices.Count)
							{
								end = endIndices[scanIndex];
							}

							if (end < start)
							{
								break;
							}

							List<Point> scanPoints = points.GetRange(start, end - start + 1);
							start = end + 1;

							scan.points.AddRange(scanPoints);
							calSequence.records.Add(scan);
						}
					}

				}
				else if (isSelfCenteringPoint(command) == true)
				{
					Record record = new Record();
					record.type = "PtMeasSelfcenter";
					record.label = command.ID;

					// The toolkit value is compared as the exact text "False". Any other value
					// keeps the PtMeasSelfcenter type.
					if ((string)command.GetToolkitData("SelectedStrategy.Search3D") == "False")
					{
						// if search3d false then we are using Arc search, which uses 
						// projection to arc.
						record.type = "PtMeasSelefCenterLocked";
					}
					record.points.Add(getPointFromSelfCenteringPoint(command));

					calSequence.records.Add(record);
				}
				else
				{
					calSequence.records.AddRange(getRecordsFromFeatureHits(command));
				}

				// A DCC feature is always a single command, so the caller moves to the next one.
				index++;
			}

			return Tuple.Create(index, calSequence);
		}
	}
}
