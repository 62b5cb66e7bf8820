/*
 * Holds effective section properties: area, second moments, the two constants Wy and Wz, and
 * centroid and shear-centre coordinates, with the radii of gyration derived on read. Unlike
 * SectionInertia it has no plastic moduli or torsion constants, and Valid checks only A, Iy, Iz,
 * Wy and Wz.
 */
using System;

namespace EC3Lib
{
    /// <summary>
    /// 有效截面慣性。
    /// </summary>
    public class SectionInertiaEff : System.ICloneable
    {
        private double m_A;       //截面積。
        private double m_Iy;       //截面繞y軸的慣性矩。
        private double m_Iz;       //截面繞z軸的慣性矩。
        private double m_Wy;       //y方向截面慣性矩。
        private double m_Wz;       //z方向截面慣性矩。
        private double m_yg;      //截面形心y坐標(相對截面左上角)。
        private double m_zg;      //截面形心z坐標(相對截面左上角)。
        private double m_ys;        //截面剪力心y坐標（相對截面左上角）。
        private double m_zs;        //截面剪力心z坐標（相對截面左上角）。


        //無參構造函數。
        public SectionInertiaEff()
        {
        }

        //複製構造函數。
        public SectionInertiaEff(SectionInertiaEff data)
        {
            // Copies all nine fields, and a null argument throws NullReferenceException.
            this.m_A = data.m_A;
            this.m_Iy = data.m_Iy;
            this.m_Iz = data.m_Iz;
            this.m_Wy = data.m_Wy;
            this.m_Wz = data.m_Wz;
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
        /// 獲取或設置繞y方向截面慣性矩。
        /// </summary>
        public double Wy
        {
            get { return m_Wy; }
            set { m_Wy = value; }
        }
        /// <summary>
        /// 獲取或設置繞z方向截面慣性矩。
        /// </summary>
        public double Wz
        {
            get { return m_Wz; }
            set { m_Wz = value; }
        }
        /// <summary>
        /// 獲取截面繞y軸的回轉半徑。
        /// </summary>
        public double riy
        {
            get
            {
                double ry = 0.0;
                // Returns 0 rather than NaN when A or Iy is not positive; otherwise Iy 50 with A 2
                // gives 5.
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
            // The centroid and shear-centre coordinates are not checked, so any values there, zero
            // included, pass.
            return m_A > 0.0 && m_Iy > 0.0 && m_Iz > 0.0 && m_Wy > 0.0 && m_Wz > 0.0;
        }

        #region Clone()

        //複製。
        public object Clone()
        {
            // Copies the same nine fields as the copy constructor, so a field added to the class
            // must be added in both places.
            SectionInertiaEff Data = new SectionInertiaEff();

            Data.m_A = this.m_A;
            Data.m_Iy = this.m_Iy;
            Data.m_Iz = this.m_Iz;
            Data.m_Wy = this.m_Wy;
            Data.m_Wz = this.m_Wz;
            Data.m_yg = this.m_yg;
            Data.m_zg = this.m_zg;
            Data.m_ys = this.m_ys;
            Data.m_zs = this.m_zs;

            return Data;
        }
        #endregion
    }
}
