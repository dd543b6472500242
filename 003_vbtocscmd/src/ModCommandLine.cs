/*
 * Runs the command-line converter: each argument names a project, solution, project group,
 * directory or switch, and every path ends in the integer overload of ConvertProject. Main opens
 * one database connection and hands it to ModDatabase before any argument is dispatched, because
 * every lookup needs it. Projects load through the m_Project property, whose setter moves the
 * ConversionEvent subscription to the current project. ConversionEventHandler and ConvertProject
 * share static state: the counters and the m_IsChecking and m_TrialLimitExceeded flags. Main
 * prints the counters as a summary at the end.
 */
namespace vbtocscmd
{
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using System;
    using JetOleDb;
    using System.Diagnostics;
    using System.IO;
    using System.Runtime.CompilerServices;
    using vbtocsdll;

	[StandardModule]
	public sealed class ModCommandLine
	{
		/// <summary>
		/// Backing field for m_Project; assign through the property so the event subscription
		/// follows the project.
		/// </summary>
		[AccessedThroughProperty("m_Project")]
		private static VBProjectFile _m_Project;
		public static string[] m_Args;
		/// <summary>
		/// Projects that failed; incremented by the ConvertProject overloads and by the trial-limit
		/// event, and reset in Main.
		/// </summary>
		private static int m_NotConverted;
		private static int m_Converted;
		private static OleDbConnection m_Connection;
		/// <summary>
		/// True while FindVBCodeProblems runs, so PctDone events count toward the checking share of
		/// the progress figure.
		/// </summary>
		private static bool m_IsChecking = true;
		/// <summary>
		/// Set by the event handler during DoConversion and cleared before each project, because
		/// the static outlives a single project.
		/// </summary>
		private static bool m_TrialLimitExceeded;
		private const string ERROR_FILE = @"c:\v\errors.csv";

        /// <summary>
        /// Detaches the handler from the previous project before attaching it to the new one, so
        /// events from an older VBProjectFile stop reaching this module.
        /// </summary>
        private static VBProjectFile m_Project
        {
            [DebuggerNonUserCode]
            get
            {
                return _m_Project;
            }
            
            [DebuggerNonUserCode, MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                // The null checks let the first assignment, or an assignment of null, pass without
                // touching an event.
                if (_m_Project != null)
                {
                    _m_Project.ConversionEvent -= new VBProjectFile.ConversionEventEventHandler(ModCommandLine.ConversionEventHandler);
                }
                _m_Project = value;
                if (_m_Project != null)
                {
                    _m_Project.ConversionEvent += new VBProjectFile.ConversionEventEventHandler(ModCommandLine.ConversionEventHandler);
                }
            }
        }
		[STAThread]
		public static void Main(string[] args)
		{
			try
			{
				ModMain.CheckDotNetFrameworkVersion();
				ModMain.DetermineIfTrialVersion();
				TimeSpan elapsedTime;
				DateTime startTime = DateAndTime.Now;
				ModCommandLine.PrintAboutLine();
				ModCommandLine.m_Args = args;
				ModCommandLine.m_Converted = 0;
				ModCommandLine.m_NotConverted = 0;
				// With no arguments only the usage text is printed; the database is never opened.
				if (ModCommandLine.m_Args.Length == 0)
				{
					ModCommandLine.PrintUsage();
				}
				else
				{
					// ModDatabase uses this connection for every lookup, so it must be open before
					// the argument loop.
					ModCommandLine.m_Connection = new OleDbConnection("Data Source=vbtocs2.mdb;Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin");
					ModDatabase.Con = ModCommandLine.m_Connection;
					try
					{
						ModCommandLine.m_Connection.Open();
					}
					catch (Exception ex)
					{
						ProjectData.SetProjectError(ex);
						Console.WriteLine();
						Console.WriteLine("Error Opening Database: " + ex);
						ProjectData.ClearProjectError();
						// Returning here skips the summary and elapsed time.
						return;
					}


                    // Arguments run in order. Upper-casing makes the wildcard tests
                    // case-insensitive, so "App.VbProj" matches "*.VBPROJ". The directory test
                    // comes after the extension tests, and any other argument is taken as a
                    // project group name.
                    foreach (string file in args)
					{
						if (LikeOperator.LikeString(file.ToUpper(), "*.VBPROJ", CompareMethod.Binary))
							ModCommandLine.ConvertProject(file);
						else if (LikeOperator.LikeString(file.ToUpper(), "*.SLN", CompareMethod.Binary))
							ModCommandLine.ConvertSolution(file);
						else if (Operators.CompareString(file.ToUpper(), "/U123", false) == 0)
							ModMain.IsTrialVersion = false;
						else if (Operators.CompareString(file.ToUpper(), "/WEB", false) == 0)
							ModCommandLine.ConvertWebProjectGroups();
						else if (Directory.Exists(file))
							ModCommandLine.ConvertProject(file);
						else
							ModCommandLine.ConvertProjectGroup(file);
					}

                    // The time is measured from before the about line, so it includes opening the
                    // database.
                    elapsedTime = DateAndTime.Now.Subtract(startTime);
					Console.WriteLine();
					// The not-converted count appears only when it is nonzero, and "project" is
					// singular only when exactly one was converted.
					if (ModCommandLine.m_NotConverted > 0)
					{
						if (ModCommandLine.m_Converted == 1)
							Console.WriteLine("{0} project converted.  {1} projects not converted", ModCommandLine.m_Converted, ModCommandLine.m_NotConverted);
						else
							Console.WriteLine("{0} projects converted.  {1} projects not converted", ModCommandLine.m_Converted, ModCommandLine.m_NotConverted);
					}
					else if (ModCommandLine.m_Converted == 1)
						Console.WriteLine("{0} project converted.", ModCommandLine.m_Converted);
					else
						Console.WriteLine("{0} projects converted.", ModCommandLine.m_Converted);
					Console.WriteLine("Elapsed time was: {0}", elapsedTime);
				}
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Console.WriteLine();
				Console.WriteLine("Error - " + ex);
				ProjectData.ClearProjectError();
			}
		}

		private static void PrintAboutLine()
		{
			Console.WriteLine("LorneRex " + ModCSharp.program + ", Version " + ModCSharp.ProgramVersion);
			if (ModMain.IsDotNetFramework20)
				Console.WriteLine("For Converting Visual Basic 2005 Projects");
			else
				Console.WriteLine("For Converting Visual Basic 2002/2003 Projects");
			Console.WriteLine();
		}

		private static void PrintUsage()
		{
			Console.WriteLine("Usage: vbtocscmd [project name] [solution name] [project group name]...");
			Console.WriteLine();
			Console.WriteLine("You may specify any combination of project, solution, or project group names to be converted on the command line.");
			Console.WriteLine();
			Console.WriteLine("Examples: vbtocscmd test.vbproj test2.vbproj");
			Console.WriteLine("          vbtocscmd test.sln");
			Console.WriteLine("          vbtocscmd \"project group 1\"");
		}

		/// <summary>
		/// Converts a project already recorded in the database. A check pass runs first with
		/// m_IsChecking true. A project with critical problems is counted as not converted and is
		/// never passed to DoConversion.
		/// </summary>
		private static void ConvertProject(int projectId)
		{
			try
			{
				// Assigning through the property rewires ConversionEvent to this project before
				// any progress events fire.
				ModCommandLine.m_Project = new VBProjectFile(projectId);
				// The trailing spaces give DisplayPctDone room to backspace over up to four
				// characters ("100%") without erasing the file name.
				Console.Write("Converting " + ModCommandLine.m_Project.FileNameWithoutDirectory() + "     ");
				GC.Collect();
				ModCommandLine.m_IsChecking = true;
				ModCommandLine.m_TrialLimitExceeded = false;
				ModCommandLine.m_Project.FindVBCodeProblems(ModMain.ProblemType.Conversion_Problem);
				ModCommandLine.m_IsChecking = false;
				if (ModCommandLine.m_Project.HasCriticalProblems())
				{
					++ModCommandLine.m_NotConverted;
					Console.WriteLine();
					Console.WriteLine("Project " + ModCommandLine.m_Project.FileName + " Has Critical Problems and Cannot be Converted");
				}
				else
				{
					ModCommandLine.m_Project.DoConversion();
					// The trial-limit event has already counted this project as not converted, so
					// it is not counted again as converted.
					if (!ModCommandLine.m_TrialLimitExceeded)
					{
						++ModCommandLine.m_Converted;
						if (ModCommandLine.m_Project.CompilerErrors.ContentsCount == 1)
							Console.WriteLine(" - " + Conversions.ToString(ModCommandLine.m_Project.CompilerErrors.ContentsCount) + " Compiler Error");
						else
							Console.WriteLine(" - " + Conversions.ToString(ModCommandLine.m_Project.CompilerErrors.ContentsCount) + " Compiler Errors");
					}
				}
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				// The exception is passed to ModMain.HandleException and the loop in Main
				// continues with the next argument; neither counter changes.
				ModMain.HandleException(ex);
				ProjectData.ClearProjectError();
			}
		}

		private static void WriteProjectErrors()
		{
			StreamWriter re = new StreamWriter(ERROR_FILE, true);
			re.WriteLine("Error Nbr,File Name,Line,Error Text,Column,Before Text,After Text,Nbr Used,Nbr Available,Fix Method");
			CompilerError c;
			var cin = ModCommandLine.m_Project.CompilerErrors.Contents.GetEnumerator();
			while (cin.MoveNext())
			{
				c = (CompilerError) cin.Current;
				re.WriteLine(c.cError.ErrorNumber + "," + c.cError.FileName + "," + Conversions.ToString(c.cError.Line) + "," + c.cError.ErrorText + "," + Conversions.ToString(c.cError.Column));
				CompilerErrorFix f;
				try
				{
					var fin = c.TargetLine.Fixes.Contents.GetEnumerator();
					while (fin.MoveNext())
					{
						f = (CompilerErrorFix) fin.Current;
						re.WriteLine(f.ExportLine());
					}
				}
				catch (Exception ex)
				{
					ProjectData.SetProjectError(ex);
					ProjectData.ClearProjectError();
				}
			}
			re.Close();
		}

		/// <summary>
		/// Turns a name into a database id, where 0 means none. It tries the full name, then the
		/// name without its directory unless a directory was given. If neither matches, it inserts
		/// a new record when the file or directory exists. For example, "test.vbproj" that exists
		/// on disk but is unknown is added by InsertProject.
		/// </summary>
		private static void ConvertProject(string projectName)
		{
			bool dirSpec = false;
			int projectId = ModDatabase.FindProject(projectName);
			if (Directory.Exists(projectName))
				dirSpec = true;
			if (projectId == 0 && !dirSpec)
				projectId = ModDatabase.FindProjectWithoutDirectory(projectName);
			if (projectId == 0)
			{
				// A missing path is counted as not converted without touching the database.
				if (!File.Exists(projectName) && !dirSpec)
				{
					Console.WriteLine();
					Console.WriteLine("Error - Project " + projectName + " Not Found");
					++ModCommandLine.m_NotConverted;
					return;
				}
				projectId = ModDatabase.InsertProject(projectName);
				if (projectId == 0)
				{
					Console.WriteLine();
					Console.WriteLine("There was a problem reading Project " + projectName);
					++ModCommandLine.m_NotConverted;
					return;
				}
			}
			ModCommandLine.ConvertProject(projectId);
		}

		/// <summary>
		/// Each project file in the solution goes through the name lookup above. A missing solution
		/// file prints an error but changes no counter.
		/// </summary>
		private static void ConvertSolution(string solutionName)
        {
			Console.WriteLine("Converting projects in solution " + solutionName);
			if (!File.Exists(solutionName))
			{
				Console.WriteLine();
				Console.WriteLine("Error - Solution " + solutionName + " Doesn't Exist");
			}
			else
			{
				SolutionFile sf = new SolutionFile(solutionName);
				ProjectDefinition entry;
				var entin = sf.ProjectDefinitions.GetEnumerator();
				while (entin.MoveNext())
				{
					entry = (ProjectDefinition) entin.Current;
					ModCommandLine.ConvertProject(entry.ProjectFileName);
				}
			}
		}

		/// <summary>
		/// Converts every project group listed in the projectgroupweb table, passing each row's
		/// ProjectGroupId.
		/// </summary>
		private static void ConvertWebProjectGroups()
		{
            System.Data.DataTable dt = ModDatabase.ExecSqlReturnDataTable("select * from projectgroupweb");
			System.Data.DataRow dr;
			var drin = dt.Rows.GetEnumerator();
			while (drin.MoveNext())
			{
				dr = (System.Data.DataRow) drin.Current;
				Console.WriteLine("Converting project group " + Conversions.ToString(dr["Name"]));
				ModCommandLine.ConvertProjectGroup(Conversions.ToInteger(dr["ProjectGroupId"]));
			}
		}

		private static void ConvertProjectGroup(string projectGroupName)
		{
			Console.WriteLine("Converting project group " + projectGroupName);
			int projectGroupId = ProjectGroupTable.GetId(projectGroupName);
			// An id of 0 means the name was not found; the error is printed but not counted.
			if (projectGroupId == 0)
			{
				Console.WriteLine();
				Console.WriteLine("Error - Project Group " + projectGroupName + " Not Found");
			}
			else
				ModCommandLine.ConvertProjectGroup(projectGroupId);
		}

		/// <summary>
		/// Projects in the group are converted by id, which skips the name lookup.
		/// </summary>
		private static void ConvertProjectGroup(int id)
        {
			ProjectGroupTable pg = new ProjectGroupTable(id);
			ProjectTable p;
			var pin = pg.GetProjects().GetEnumerator();
			while (pin.MoveNext())
			{
				p = (ProjectTable) pin.Current;
				ModCommandLine.ConvertProject(p.Id);
			}
		}

		/// <summary>
		/// Backspaces as many characters as the new text has, then writes it, so the figure
		/// overwrites the previous one. For example, 45 writes three backspaces, then "45%".
		/// </summary>
		private static void DisplayPctDone(int pct)
		{
			string pctStr = pct.ToString() + "%";
			for (int i = 1; i <= pctStr.Length; ++i)
				Console.Write("\b");
			Console.Write(pctStr);
		}

		/// <summary>
		/// Exceptions here are swallowed, so a failure in the progress display cannot abort a
		/// conversion.
		/// </summary>
		public static void ConversionEventHandler(ModConversionEventTypes.ConversionEventType eventtype, object obj1, object obj2, string msg)
		{
			try
			{
				switch (eventtype)
				{
					// Sets the flag that ConvertProject reads after DoConversion, and counts the
					// project as not converted here.
					case ModConversionEventTypes.ConversionEventType.TrialLimitExceeded:
						Console.WriteLine();
						Console.WriteLine("Error - Trial Limit of " + Conversions.ToString(ModMain.TrialLines) + " Lines Exceeded");
						ModCommandLine.m_TrialLimitExceeded = true;
						++ModCommandLine.m_NotConverted;
						break;
					
					case ModConversionEventTypes.ConversionEventType.ConversionDone:
						ModCommandLine.DisplayPctDone(100);
						break;
					
					case ModConversionEventTypes.ConversionEventType.PctDone:
						// obj1 is a fraction scaled to a percentage; 0.456 becomes 46.
						int convertingPct = (int) Math.Round(Conversions.ToDouble(obj1) * 100.0);
						int checkingPct;
						// During the check pass the raw value is moved into checkingPct and
						// convertingPct is zeroed. After the check, checkingPct is held at 100 and
						// convertingPct carries the live value.
						if (ModCommandLine.m_IsChecking)
						{
							checkingPct = convertingPct;
							convertingPct = 0;
						}
						else
							checkingPct = 100;
						// Checking is weighted 10% and converting 90%. Raw 0.5 during the check
						// gives 0*0.9+50*0.1 = 5; raw 0.5 afterwards gives 45+10 = 55; raw 1.0
						// afterwards gives 100, which is capped below.
						int totalPct = (int) Math.Round((double) convertingPct * 0.9 + (double) checkingPct * 0.1);
						// The total is capped at 99 so that only ConversionDone prints 100%.
						if (totalPct > 99)
							totalPct = 99;
						ModCommandLine.DisplayPctDone(totalPct);
						break;
				}
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
			}
		}
	}
}
