/*
 * Times a delegate by forcing a garbage collection, running it 100 untimed warm-up calls, then
 * timing the requested number of calls with a stopwatch. It returns a Result holding the label,
 * the elapsed milliseconds and the iteration count.
 */
using System;
using System.Diagnostics;

namespace Cannoli.v5_0.Helpers
{
	public static class BenchmarkHelper
	{
		public static Result Benchmark(Action i_Act, int i_Iterations, string i_Label)
		{
			GC.Collect();

			// Warm up to remove initial overhead.
			for (int i = 0; i < 100; i++)
			{
				i_Act();
			}

			Stopwatch timer = Stopwatch.StartNew();
			for (int i = 0; i < i_Iterations; i++)
			{
				i_Act();
			}
			timer.Stop();

			Result result = new Result
			{
				Label = i_Label, 
				Milliseconds = timer.ElapsedMilliseconds, 
				Iterations = i_Iterations
			};

			return result;
		}
	}

	public class Result
	{
		public long Milliseconds { get; set; }

		public int Iterations { get; set; }

		/// <summary>
		/// Whole milliseconds per call, e.g. 250 ms over 1000 iterations gives 0.25.
		/// </summary>
		public double Average => (double) Milliseconds/(double) Iterations;

		public string Label { get; set; }
	}
}
