// Stands in for the CAD system's API: math utility with points, vectors and transforms (real arithmetic).
using System;

namespace LanroLio
{
    public class MathUtility
    {
        internal static double[] D(object a, int n = 3)
        {
            var r = new double[n];
            if (a is Array arr) for (int i = 0; i < n && i < arr.Length; i++) r[i] = Convert.ToDouble(arr.GetValue(i));
            return r;
        }
        public MathPoint CreatePoint(object ArrayDataIn) => new MathPoint(D(ArrayDataIn));
        public MathVector CreateVector(object ArrayDataIn) => new MathVector(D(ArrayDataIn));

        // Rotation by Angle (radians) about the axis through Center (Rodrigues' formula).
        public MathTransform CreateTransformRotateAxis(MathPoint Center, MathVector Axis, double Angle)
        {
            var k = Axis.Normalise().ArrayData;
            double c = Math.Cos(Angle), s = Math.Sin(Angle), t = 1 - c;
            var r = new double[,] {
                { c + k[0] * k[0] * t, k[0] * k[1] * t - k[2] * s, k[0] * k[2] * t + k[1] * s },
                { k[1] * k[0] * t + k[2] * s, c + k[1] * k[1] * t, k[1] * k[2] * t - k[0] * s },
                { k[2] * k[0] * t - k[1] * s, k[2] * k[1] * t + k[0] * s, c + k[2] * k[2] * t } };
            var p = Center.ArrayData;
            var m = new MathTransform { R = r };
            for (int i = 0; i < 3; i++) m.T[i] = p[i] - (r[i, 0] * p[0] + r[i, 1] * p[1] + r[i, 2] * p[2]);
            return m;
        }
    }

    public class MathTransform
    {
        internal double[,] R = { { 1, 0, 0 }, { 0, 1, 0 }, { 0, 0, 1 } };
        internal double[] T = new double[3];
    }

    public class MathPoint
    {
        public MathPoint(double[] a) { ArrayData = a; }
        public double[] ArrayData { get; set; }
        public MathPoint MultiplyTransform(MathTransform Transform)
        {
            var p = ArrayData; var r = new double[3];
            for (int i = 0; i < 3; i++) r[i] = Transform.R[i, 0] * p[0] + Transform.R[i, 1] * p[1] + Transform.R[i, 2] * p[2] + Transform.T[i];
            return new MathPoint(r);
        }
        public MathVector Subtract(MathPoint PointObjIn) =>
            new MathVector(new[] { ArrayData[0] - PointObjIn.ArrayData[0], ArrayData[1] - PointObjIn.ArrayData[1], ArrayData[2] - PointObjIn.ArrayData[2] });
    }

    public class MathVector
    {
        public MathVector(double[] a) { ArrayData = a; }
        public double[] ArrayData { get; set; }
        public MathVector Normalise()
        {
            var a = ArrayData; double l = Math.Sqrt(a[0] * a[0] + a[1] * a[1] + a[2] * a[2]);
            return new MathVector(l == 0 ? (double[])a.Clone() : new[] { a[0] / l, a[1] / l, a[2] / l });
        }
    }
}
