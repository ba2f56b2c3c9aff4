using System;
using System.Collections.Generic;
using System.Linq;
using MathNet.Numerics;

namespace JalriMex
{
    public static class SolveEquations
    {
        /// <summary>
        /// Real roots of the polynomial whose coefficients are given highest power first,
        /// in ascending order. Leading zero coefficients lower the degree.
        /// </summary>
        public static List<double> SolvePolynomialEquation(List<double> coeffsHighestFirst)
        {
            List<double> coeffs = coeffsHighestFirst.SkipWhile(c => c == 0).Reverse().ToList();
            List<double> roots = new List<double>();
            if (coeffs.Count < 2)
                return roots;
            foreach (System.Numerics.Complex z in FindRoots.Polynomial(coeffs.ToArray()))
            {
                if (Math.Abs(z.Imaginary) <= 1e-9 * Math.Max(1.0, z.Magnitude))
                    roots.Add(z.Real);
            }
            roots.Sort();
            return roots;
        }
    }
}
