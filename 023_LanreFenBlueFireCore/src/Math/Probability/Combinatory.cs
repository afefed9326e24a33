/*
 * Builds the Cartesian product of several sequences: every list taking one item from each sequence
 * in order.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace LanreFen.BlueFire.Core.Math.Probability
{
    public static class Combinatory
	{
		public static List<List<T>> GetAllCombinations<T>(IList<IList<T>> sequences)
		{
			// See this post on StackExchange: http://codereview.stackexchange.com/questions/43327/eccentric-dinner/43919#43919
			var aggregateList = sequences.Take(1).FirstOrDefault().Select(i => new[] { i }.ToList()).ToList();

            // The always-true key makes Join pair every combination with every item; {a,b} then
            // {1,2} gives [a,1], [a,2], [b,1], [b,2].
            return sequences.Skip(1).Aggregate(aggregateList, (current, series) => current.Join(series, combination => true, i => true, (combination, i) => new List<T>(combination) { i }).ToList());
		}
	}
}
