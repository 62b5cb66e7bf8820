/*
 * Holds the gross properties of a cross section: area, second moments, elastic and plastic moduli,
 * torsion and warping constants, and centroid and shear-centre coordinates. The properties set
 * values without any checks, so callers such as the welded I-section classifier call Valid before
 * using them. The radii of gyration are not stored but derived on each read.
 */
using System;

namespace EC3Lib
{
    /// <summary>
    /// 截面慣性。
    /// </summary>
    public class SectionInertia : System.ICloneable
    {
        private double m_A;       //截面積。
        private double m_Iy;       //截面繞y軸的慣性矩。
        private double m_Iz;       //截面繞z軸的慣性矩。
        private double m_Wely;       //繞y軸的彈性模量。
        private double m_Welz;       //繞z軸的彈性模量。
        private double m_Wply;       //繞y軸的塑性模量。
        private double m_Wplz;       //繞z軸的塑性模量。
        private double m_It;      //圣文南扭轉慣性矩。
        private double m_Iw;      //翹曲扭轉慣性矩。
        private double m_yg;      //截面形心y坐標(相對截面左上角)。
        private double m_zg;      //截面形心z坐標(相對截面左上角)。
        private double m_ys;        //截面剪力心y坐標（相對截面左上角）。
        private double m_zs;        //截面剪力心z坐標（相對截面左上角）。


        //無參構造函數。
        public SectionInertia()
        {
        }

        //複製構造函數。
        public SectionInertia(SectionInertia data)
        {
            // Copies all thirteen fields one by one, and a null argument throws
            // NullReferenceException on the first read. Clone repeats the same field list, so a
            // new field has to be added in both places.
            this.m_A = data.m_A;
            this.m_Iy = data.m_Iy;
            this.m_Iz = data.m_Iz;
            this.m_Wely = data.m_Wely;
            this.m_Welz = data.m_Welz;
            this.m_Wply = data.m_Wply;
            this.m_Wplz = data.m_Wplz;
            this.m_It = data.m_It;
            this.m_Iw = data.m_Iw;
            this.m_yg = data.m_yg;
            this.m_zg = data.m_zg;
            this.m_ys = data.m_ys;
            this.m_zs = data.m_zs;
        }

        /// <summary>
        /// 獲取或設置截面積。
        /// </summary>
        public double A
        {
            get { return m_A; }
            set { m_A = value; }
        }
        /// <summary>
        /// 獲取或設置截面繞y軸的慣性矩。
        /// </summary>
        public double Iy
        {
            get { return m_Iy; }
            set { m_Iy = value; }
        }
        /// <summary>
        /// 獲取或設置截面繞z軸的慣性矩。
        /// </summary>
        public double Iz
        {
            get { return m_Iz; }
            set { m_Iz = value; }
        }
        /// <summary>
        /// 獲取或設置繞y軸的彈性模量。
        /// </summary>
        public double Wely
        {
            get { return m_Wely; }
            set { m_Wely = value; }
        }
        /// <summary>
        /// 獲取或設置繞z軸的彈性模量。
        /// </summary>
        public double Welz
        {
            get { return m_Welz; }
            set { m_Welz = value; }
        }
        /// <summary>
        /// 獲取或設置繞y軸的塑性模量。
        /// </summary>
        public double Wply
        {
            get { return m_Wply; }
            set { m_Wply = value; }
        }
        /// <summary>
        /// 獲取或設置繞z軸的塑性模量。
        /// </summary>
        public double Wplz
        {
            get { return m_Wplz; }
            set { m_Wplz = value; }
        }
        /// <summary>
        /// 獲取或設置聖文南扭轉慣性矩。
        /// </summary>
        public double It
        {
            get { return m_It; }
            set { m_It = value; }
        }
        /// <summary>
        /// 獲取或設置翹曲扭轉慣性矩。
        /// </summary>
        public double Iw
        {
            get { return m_Iw; }
            set { m_Iw = value; }
        }
        /// <summary>
        /// 獲取截面繞y軸的回轉半徑。
        /// </summary>
        public double riy
        {
            get
            {
                double ry = 0.0;
                // Returns 0 instead of NaN or infinity when A or Iy is not positive; otherwise it
                // returns sqrt(Iy/A), so Iy 8000 with A 20 gives 20.
                if (A > 0 && Iy > 0)
                {
                    ry = Math.Sqrt(m_Iy / m_A);
                }
                return ry;
            }
        }
        /// <summary>
        /// 獲取截面繞z軸的回轉半徑。
        /// </summary>
        public double riz
        {
            get
            {
                double rz = 0.0;
                // Same guard, applied to Iz.
                if (A > 0 && Iz > 0)
                {
                    rz = Math.Sqrt(m_Iz / m_A);
                }
                return rz;
            }
        }
        /// <summary>
        /// 獲取或設置截面形心y坐標(相對截面左上角)。
        /// </summary>
        public double yg
        {
            get { return m_yg; }
            set { m_yg = value; }
        }
        /// <summary>
        /// 獲取或設置截面形心z坐標(相對截面左上角)。
        /// </summary>
        public double zg
        {
            get { return m_zg; }
            set { m_zg = value; }
        }
        /// <summary>
        /// 獲取或設置截面剪力心y坐標（相對截面左上角）。
        /// </summary>
        public double ys
        {
            get { return m_ys; }
            set { m_ys = value; }
        }
        /// <summary>
        /// 獲取或設置截面剪力心z坐標（相對截面左上角）。
        /// </summary>
        public double zs
        {
            get { return m_zs; }
            set { m_zs = value; }
        }
        /// <summary>
        /// 驗證數據合法性。
        /// </summary>
        /// <returns>有效返回true否則返回false。</returns>
        public bool Valid()
        {
            // Only A and the six moments and moduli must be positive. It, Iw and the four
            // coordinates are not checked, so zero torsion constants or a centroid at the origin
            // still count as valid.
            return m_A > 0.0 &&
                   m_Iy > 0.0 &&
                   m_Iz > 0.0 &&
                   m_Wely > 0.0 &&
                   m_Welz > 0.0 &&
                   m_Wply > 0.0 &&
                   m_Wplz > 0.0;
        }

        #region Clone()
        /// <summary>
        /// 複製。
        /// </summary>
        /// <returns>返回複製的結果。</returns>
        public object Clone()
        {
            // Builds a new instance and copies the same thirteen fields as the copy constructor;
            // the result is returned as object, so callers cast it back.
            SectionInertia Data = new SectionInertia();

            Data.m_A = this.m_A;
            Data.m_Iy = this.m_Iy;
            Data.m_Iz = this.m_Iz;
            Data.m_Wely = this.m_Wely;
            Data.m_Welz = this.m_Welz;
            Data.m_Wply = this.m_Wply;
            Data.m_Wplz = this.m_Wplz;
            Data.m_It = this.m_It;
            Data.m_Iw = this.m_Iw;
            Data.m_yg = this.m_yg;
            Data.m_zg = this.m_zg;
            Data.m_ys = this.m_ys;
            Data.m_zs = this.m_zs;

            return Data;
        }

        #endregion
    }
}
