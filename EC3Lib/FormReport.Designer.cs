using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;

namespace EC3Lib
{
    public class FormReport : System.Windows.Forms.Form
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }


        private CrystalDecisions.Windows.Forms.CrystalReportViewer crystalReportViewer;

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {

            this.crystalReportViewer = new CrystalDecisions.Windows.Forms.CrystalReportViewer();
            this.SuspendLayout();
            //
            // crystalReportViewer
            //
            this.crystalReportViewer.ActiveViewIndex = -1;
            this.crystalReportViewer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.crystalReportViewer.DisplayGroupTree = false;
            this.crystalReportViewer.Dock = System.Windows.Forms.DockStyle.Fill;
            this.crystalReportViewer.Location = new System.Drawing.Point(0, 0);
            this.crystalReportViewer.Name = "crystalReportViewer";
            this.crystalReportViewer.SelectionFormula = "";
            this.crystalReportViewer.ShowGroupTreeButton = false;
            this.crystalReportViewer.Size = new System.Drawing.Size(821, 657);
            this.crystalReportViewer.TabIndex = 0;
            this.crystalReportViewer.ViewTimeSelectionFormula = "";
            //
            // FormReport
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6.0F, 13.0F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(821, 657);
            this.Controls.Add(this.crystalReportViewer);
            this.Name = "FormReport";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "EC3 Member Design Report";
            this.Load += new System.EventHandler(this.FormReport_Load);
            this.ResumeLayout(false);
			
        }

        public EC3Designer Designer;
        public MaterialParams MatParams;
        public string ReportPath = "";

        public FormReport()
        {
            //
            // The InitializeComponent() call is required for Windows Forms designer support.
            //
            InitializeComponent();
        }

        private void FormReport_Load(object sender, EventArgs e)
        {
            if ((Designer == null))
            {
                throw new System.Exception("Null designer...\nAborting...");
            }

            this.ConfigureCrystalReports();
        }

        private void ConfigureCrystalReports()
        {
            if ((Designer == null || MatParams == null))
            {
                return;
            }
            try
            {
                ReportDocument rd = new ReportDocument();
                
                if ((System.IO.File.Exists(this.ReportPath) == false))
                {
                    return;
                }
                
                rd.Load(this.ReportPath);
                DataSet d = this.CreateData();
                rd.SetDataSource(d);
                this.crystalReportViewer.ReportSource = rd;
            }
            catch (Exception ex)
            {
                System.Windows.Forms.MessageBox.Show(ex.Message);
            }
        }

        private DataSet CreateData()
        {
            if (Designer != null && MatParams != null)
            {
                DataSet DS = new DataSet("Data");
                DataTable[] arTables = new DataTable[] {
					this.CreateData_Inertia(),
					this.CreateDataMaterialParams(),
					this.CreateData_StressParams(),
					this.CreateData_Loads(),
					this.CreateData_Classification(),
					this.CreateData_ResistanceAxial(),
					this.CreateData_ResistanceShear(),
					this.CreateData_ResistanceBending(),
					this.CreateData_ResistanceBendingShear(),
					this.CreateData_ResistanceBendingAxialClass1_2(),
					this.CreateData_ResistanceBendingAxialClass3(),
					this.CreateData_ResistanceBuckling()
				};
                foreach (DataTable dt in arTables)
                {
                    DS.Tables.Add(dt);
                }
                return DS;
            }

            return null;
        }

        private DataTable CreateData_Inertia()
        {
            DataTable dt = new DataTable("Inertia");
            dt.Columns.Add(new DataColumn("ID", typeof(int)));
            dt.Columns.Add(new DataColumn("A", typeof(double)));
            dt.Columns.Add(new DataColumn("Iy", typeof(double)));
            dt.Columns.Add(new DataColumn("Iz", typeof(double)));
            dt.Columns.Add(new DataColumn("iyy", typeof(double)));
            dt.Columns.Add(new DataColumn("izz", typeof(double)));
            dt.Columns.Add(new DataColumn("Wely", typeof(double)));
            dt.Columns.Add(new DataColumn("Welz", typeof(double)));
            dt.Columns.Add(new DataColumn("Wply", typeof(double)));
            dt.Columns.Add(new DataColumn("Wplz", typeof(double)));
            dt.Columns.Add(new DataColumn("It", typeof(double)));
            dt.Columns.Add(new DataColumn("Iw", typeof(double)));
            dt.PrimaryKey = new DataColumn[] { dt.Columns["ID"] };
            SectionInertia Inertia = (SectionInertia)Designer.Member.Inertia.Clone();
            dt.Rows.Add(new object[] {
				1,
				Inertia.A,
				Inertia.Iy,
				Inertia.Iz,
				Inertia.riy,
				Inertia.riz,
				Inertia.Wely,
				Inertia.Welz,
				Inertia.Wply,
				Inertia.Wplz,
				Inertia.It,
				Inertia.Iw
			});

            return dt;
        }

        private DataTable CreateDataMaterialParams()
        {
            DataTable dt = new DataTable("MaterialParams");
            dt.Columns.Add(new DataColumn("ID", typeof(int)));
            dt.Columns.Add(new DataColumn("E", typeof(double)));
            dt.Columns.Add(new DataColumn("G", typeof(double)));
            dt.Columns.Add(new DataColumn("Poisson", typeof(double)));
            dt.Columns.Add(new DataColumn("A", typeof(double)));


            dt.PrimaryKey = new DataColumn[] { dt.Columns["ID"] };

            dt.Rows.Add(new object[] {
				1,
				this.MatParams.E,
				this.MatParams.E / (2.0 * (1 + this.MatParams.Poisson)),
				this.MatParams.Poisson,
				this.MatParams.a
			});
            return dt;
        }

        private DataTable CreateData_StressParams()
        {
            DataTable dt = new DataTable("StressParams");
            dt.Columns.Add(new DataColumn("ID", typeof(int)));
            dt.Columns.Add(new DataColumn("fy", typeof(double)));
            dt.Columns.Add(new DataColumn("fu", typeof(double)));
            dt.Columns.Add(new DataColumn("gammaM0", typeof(double)));
            dt.Columns.Add(new DataColumn("gammaM1", typeof(double)));
            dt.Columns.Add(new DataColumn("gammaM2", typeof(double)));
            dt.PrimaryKey = new DataColumn[] { dt.Columns["ID"] };

            dt.Rows.Add(new object[] {
				1,
				this.Designer.StressParams.fy,
				this.Designer.StressParams.fu,
				this.Designer.StressParams.gammaM0,
				this.Designer.StressParams.gammaM1,
				this.Designer.StressParams.gammaM2
			});
            return dt;
        }

        private DataTable CreateData_Loads()
        {
            DataTable dt = new DataTable("Loads");
            dt.Columns.Add(new DataColumn("ID", typeof(int)));
            dt.Columns.Add(new DataColumn("N", typeof(double)));
            dt.Columns.Add(new DataColumn("Vy", typeof(double)));
            dt.Columns.Add(new DataColumn("Vz", typeof(double)));
            dt.Columns.Add(new DataColumn("My", typeof(double)));
            dt.Columns.Add(new DataColumn("Mz", typeof(double)));
            dt.PrimaryKey = new DataColumn[] { dt.Columns["ID"] };

            dt.Rows.Add(new object[] {
				1,
				this.Designer.Loads.N,
				this.Designer.Loads.Vy,
				this.Designer.Loads.Vz,
				this.Designer.Loads.My,
				this.Designer.Loads.Mz
			});
            return dt;
        }

        private DataTable CreateData_Classification()
        {
            DataTable dt = new DataTable("Classification");
            dt.Columns.Add(new DataColumn("ID", typeof(int)));
            dt.Columns.Add(new DataColumn("WebClass", typeof(double)));
            dt.Columns.Add(new DataColumn("FlangeClass", typeof(double)));
            dt.Columns.Add(new DataColumn("SectionClass", typeof(double)));

            dt.PrimaryKey = new DataColumn[] { dt.Columns["ID"] };

            dt.Rows.Add(new object[] {
				1,
				Designer.GetClassWeb(),
				Designer.GetClassFlange(),
				Designer.SectionClass
			});
            return dt;
        }

        private DataTable CreateData_ResistanceAxial()
        {
            DataTable dt = new DataTable("ResistanceAxial");
            dt.Columns.Add(new DataColumn("ID", typeof(int)));
            dt.Columns.Add(new DataColumn("Nrd", typeof(double)));
            dt.Columns.Add(new DataColumn("AxialRatio", typeof(double)));
            dt.Columns.Add(new DataColumn("AxialMsg", System.Type.GetType("System.String")));

            dt.PrimaryKey = new DataColumn[] { dt.Columns["ID"] };

            dt.Rows.Add(new object[] {
				1,
				Designer.Nrd,
				Designer.ResistanceRatio_Axial,
				Designer.ResistanceMsg_Axial
			});
            return dt;
        }

        private DataTable CreateData_ResistanceShear()
        {
            DataTable dt = new DataTable("ResistanceShear");
            dt.Columns.Add(new DataColumn("ID", typeof(int)));
            dt.Columns.Add(new DataColumn("Vyplrd", typeof(double)));
            dt.Columns.Add(new DataColumn("Vzplrd", typeof(double)));
            dt.Columns.Add(new DataColumn("ShearRatioY", typeof(double)));
            dt.Columns.Add(new DataColumn("ShearRatioZ", typeof(double)));
            dt.Columns.Add(new DataColumn("ShearYMsg", System.Type.GetType("System.String")));
            dt.Columns.Add(new DataColumn("ShearZMsg", System.Type.GetType("System.String")));

            dt.PrimaryKey = new DataColumn[] { dt.Columns["ID"] };

            dt.Rows.Add(new object[] {
				1,
				Designer.Vyplrd,
				Designer.Vzplrd,
				Designer.ResistanceRatio_ShearY,
				Designer.ResistanceRatio_ShearZ,
				Designer.ResistanceMsg_ShearY,
				Designer.ResistanceMsg_ShearZ
			});
            return dt;
        }

        private DataTable CreateData_ResistanceBending()
        {
            DataTable dt = new DataTable("ResistanceBendingMoment");
            dt.Columns.Add(new DataColumn("ID", typeof(int)));
            dt.Columns.Add(new DataColumn("Myrd", typeof(double)));
            dt.Columns.Add(new DataColumn("Mzrd", typeof(double)));
            dt.Columns.Add(new DataColumn("RatioY", typeof(double)));
            dt.Columns.Add(new DataColumn("RatioZ", typeof(double)));
            dt.Columns.Add(new DataColumn("MsgYAxis", System.Type.GetType("System.String")));
            dt.Columns.Add(new DataColumn("MsgZAxis", System.Type.GetType("System.String")));


            dt.PrimaryKey = new DataColumn[] { dt.Columns["ID"] };

            dt.Rows.Add(new object[] {
				1,
				Designer.Mycrd,
				Designer.Mzcrd,
				Designer.ResistanceRatio_BendingY,
				Designer.ResistanceRatio_BendingZ,
				Designer.ResistanceMsg_BendingY,
				Designer.ResistanceMsg_BendingZ
			});
            return dt;
        }
        private DataTable CreateData_ResistanceBendingShear()
        {
            DataTable dt = new DataTable("ResistanceBendingShear");
            dt.Columns.Add(new DataColumn("ID", typeof(int)));
            dt.Columns.Add(new DataColumn("Myvrd", typeof(double)));
            dt.Columns.Add(new DataColumn("Mzvrd", typeof(double)));
            dt.Columns.Add(new DataColumn("RatioY", typeof(double)));
            dt.Columns.Add(new DataColumn("RatioZ", typeof(double)));
            dt.Columns.Add(new DataColumn("MsgYAxis", System.Type.GetType("System.String")));
            dt.Columns.Add(new DataColumn("MsgZAxis", System.Type.GetType("System.String")));


            dt.PrimaryKey = new DataColumn[] { dt.Columns["ID"] };

            dt.Rows.Add(new object[] {
				1,
				Designer.Myvrd,
				Designer.Mzvrd,
				Designer.ResistanceRatio_BendingShearY,
				Designer.ResistanceRatio_BendingShearZ,
				Designer.ResistanceMsg_BendingShearY,
				Designer.ResistanceMsg_BendingShearZ
			});
            return dt;
        }

        private DataTable CreateData_ResistanceBendingAxialClass1_2()
        {
            DataTable dt = new DataTable("ResistanceBendingAxialClass1_2");
            dt.Columns.Add(new DataColumn("ID", typeof(int)));
            dt.Columns.Add(new DataColumn("Mynrd", typeof(double)));
            dt.Columns.Add(new DataColumn("Mznrd", typeof(double)));
            dt.Columns.Add(new DataColumn("RatioY", typeof(double)));
            dt.Columns.Add(new DataColumn("RatioZ", typeof(double)));
            dt.Columns.Add(new DataColumn("a", typeof(double)));
            dt.Columns.Add(new DataColumn("b", typeof(double)));
            dt.Columns.Add(new DataColumn("BiaxialRatio1", typeof(double)));
            dt.Columns.Add(new DataColumn("BiaxialRatio2", typeof(double)));
            dt.Columns.Add(new DataColumn("MsgYAxis", System.Type.GetType("System.String")));
            dt.Columns.Add(new DataColumn("MsgZAxis", System.Type.GetType("System.String")));


            dt.PrimaryKey = new DataColumn[] { dt.Columns["ID"] };

            if ((Designer.SectionClass != EC3_Class.Class_1 && Designer.SectionClass != EC3_Class.Class_2))
            {
                dt.Rows.Add(new object[] {
					1,
					0d,
					0d,
					0d,
					0d,
					0d,
					0d,
					0d,
					0d,
					"",
					""
				});
            }
            else
            {
                double Mynrd = Designer.BendingAndAxialClass1And2_Mynrd;
                double Mznrd = Designer.BendingAndAxialClass1And2_Mznrd;

                double RatioY = Math.Abs(Designer.Loads.My) / Mynrd;
                double RatioZ = Math.Abs(Designer.Loads.Mz) / Mznrd;
                double a = Designer.BendingAndAxialClass1And2_BiaxialCoeff_a;
                double b = Designer.BendingAndAxialClass1And2_BiaxialCoeff_b;
                double BiaxialRatio1 = Designer.BendingAndAxialClass1And2_BiaxialRatio1;
                double BiaxialRatio2 = Designer.BendingAndAxialClass1And2_BiaxialRatio2;

                dt.Rows.Add(new object[] {
					1,
					Mynrd,
					Mznrd,
					RatioY,
					RatioZ,
					a,
					b,
					BiaxialRatio1,
					BiaxialRatio2,
					"",
					""
				});
            }

            return dt;
        }

        private DataTable CreateData_ResistanceBendingAxialClass3()
        {
            DataTable dt = new DataTable("ResistanceBendingAxialClass3");
            dt.Columns.Add(new DataColumn("ID", typeof(int)));
            dt.Columns.Add(new DataColumn("fy_gM0", typeof(double)));
            dt.Columns.Add(new DataColumn("sigmax", typeof(double)));
            dt.Columns.Add(new DataColumn("Ratio", typeof(double)));
            dt.Columns.Add(new DataColumn("Msg", System.Type.GetType("System.String")));


            dt.PrimaryKey = new DataColumn[] { dt.Columns["ID"] };

            if ((Designer.SectionClass != EC3_Class.Class_3))
            {
                dt.Rows.Add(new object[] {
					1,
					0d,
					0d,
					0d,
					""
				});
            }
            else
            {
                double fyByGammaM0 = Designer.StressParams.fy / Designer.StressParams.gammaM0;
                double sigmax = Designer.BendingAndAxialClass3_Stress;

                dt.Rows.Add(new object[] {
					1,
					fyByGammaM0,
					sigmax,
					sigmax / fyByGammaM0,
					""
				});
            }
            return dt;
        }
        private DataTable CreateData_ResistanceBendingShearAxialClass1_2()
        {
            DataTable dt = new DataTable("ResistanceBendingShearAxialClass1_2");
            dt.Columns.Add(new DataColumn("ID", typeof(int)));
            dt.Columns.Add(new DataColumn("Mynvrd", typeof(double)));
            dt.Columns.Add(new DataColumn("Mznvrd", typeof(double)));
            dt.Columns.Add(new DataColumn("RatioY", typeof(double)));
            dt.Columns.Add(new DataColumn("RatioZ", typeof(double)));
            dt.Columns.Add(new DataColumn("a", typeof(double)));
            dt.Columns.Add(new DataColumn("b", typeof(double)));
            dt.Columns.Add(new DataColumn("BiaxialRatio1", typeof(double)));
            dt.Columns.Add(new DataColumn("BiaxialRatio2", typeof(double)));
            dt.Columns.Add(new DataColumn("MsgYAxis", System.Type.GetType("System.String")));
            dt.Columns.Add(new DataColumn("MsgZAxis", System.Type.GetType("System.String")));
            dt.Columns.Add(new DataColumn("MsgBiaxial", System.Type.GetType("System.String")));


            dt.PrimaryKey = new DataColumn[] { dt.Columns["ID"] };

            if ((Designer.SectionClass != EC3_Class.Class_1 && Designer.SectionClass != EC3_Class.Class_2))
            {
                dt.Rows.Add(new object[] {
					1,
					0d,
					0d,
					0d,
					0d,
					0d,
					0d,
					0d,
					0d,
					"",
					"",
					""
				});
            }
            else
            {
                double Mynvrd = Designer.Mynvrd;
                double Mznvrd = Designer.Mznvrd;

                double RatioY = Math.Abs(Designer.Loads.My) / Mynvrd;
                double RatioZ = Math.Abs(Designer.Loads.Mz) / Mznvrd;
                double a = Designer.BendingAxialAndShearClass1And2_BiaxialCoeff_a;
                double b = Designer.BendingAxialAndShearClass1And2_BiaxialCoeff_b;
                double BiaxialRatio1 = Designer.BendingAndAxialClass1And2_BiaxialRatio1;
                double BiaxialRatio2 = Designer.BendingAndAxialClass1And2_BiaxialRatio2;

                dt.Rows.Add(new object[] {
					1,
					Mynvrd,
					Mznvrd,
					RatioY,
					RatioZ,
					a,
					b,
					BiaxialRatio1,
					BiaxialRatio2,
					"",
					"",
					""
				});
            }

            return dt;
        }

        private DataTable CreateData_ResistanceBendingShearAxialClass3()
        {
            DataTable dt = new DataTable("ResistanceBendingShearAxialClass3");
            dt.Columns.Add(new DataColumn("ID", typeof(int)));
            dt.Columns.Add(new DataColumn("fy_gM0", typeof(double)));
            dt.Columns.Add(new DataColumn("sigmax", typeof(double)));
            dt.Columns.Add(new DataColumn("Ratio", typeof(double)));
            dt.Columns.Add(new DataColumn("Msg", System.Type.GetType("System.String")));


            dt.PrimaryKey = new DataColumn[] { dt.Columns["ID"] };

            if ((Designer.SectionClass != EC3_Class.Class_3))
            {
                dt.Rows.Add(new object[] {
					1,
					0d,
					0d,
					0d,
					""
				});
            }
            else
            {
                double fyByGammaM0 = Designer.StressParams.fy / Designer.StressParams.gammaM0;
                double sigmax = Designer.BendingAndAxialClass3_Stress;
                dt.Rows.Add(new object[] {
					1,
					fyByGammaM0,
					sigmax,
					sigmax / fyByGammaM0,
					""
				});
            }
            return dt;
        }

        private DataTable CreateData_ResistanceBuckling()
        {
            DataTable dt = new DataTable("ResistanceBuckling");

            dt.Columns.Add(new DataColumn("ID", typeof(int)));
            dt.Columns.Add(new DataColumn("Length", typeof(double)));
            dt.Columns.Add(new DataColumn("BuckLength", typeof(double)));
            dt.Columns.Add(new DataColumn("NybrdFlexural", typeof(double)));
            dt.Columns.Add(new DataColumn("NzbrdFlexural", typeof(double)));
            dt.Columns.Add(new DataColumn("NbrdTorsional", typeof(double)));
            dt.Columns.Add(new DataColumn("NbrdTorsionalFlexural", typeof(double)));
            dt.Columns.Add(new DataColumn("MybrdLateralTorsional", typeof(double)));

            dt.Columns.Add(new DataColumn("RatioFlexuralY", typeof(double)));
            dt.Columns.Add(new DataColumn("RatioFlexuralZ", typeof(double)));
            dt.Columns.Add(new DataColumn("RatioTorsional", typeof(double)));
            dt.Columns.Add(new DataColumn("RatioTorsionalFlexural", typeof(double)));
            dt.Columns.Add(new DataColumn("RatioLateralTorsional", typeof(double)));

            dt.Columns.Add(new DataColumn("BiaxialRatio11", typeof(double)));
            dt.Columns.Add(new DataColumn("BiaxialRatio12", typeof(double)));
            dt.Columns.Add(new DataColumn("BiaxialRatio13", typeof(double)));
            dt.Columns.Add(new DataColumn("BiaxialRatio21", typeof(double)));
            dt.Columns.Add(new DataColumn("BiaxialRatio22", typeof(double)));
            dt.Columns.Add(new DataColumn("BiaxialRatio23", typeof(double)));
            dt.Columns.Add(new DataColumn("Kyy", typeof(double)));
            dt.Columns.Add(new DataColumn("Kyz", typeof(double)));
            dt.Columns.Add(new DataColumn("Kzy", typeof(double)));
            dt.Columns.Add(new DataColumn("Kzz", typeof(double)));
            dt.Columns.Add(new DataColumn("Nrk", typeof(double)));
            dt.Columns.Add(new DataColumn("Myrk", typeof(double)));
            dt.Columns.Add(new DataColumn("Mzrk", typeof(double)));
            dt.Columns.Add(new DataColumn("XLT", typeof(double)));
            dt.PrimaryKey = new DataColumn[] { dt.Columns["ID"] };

            double Nybrd = Designer.Nybrd_Flexural;
            double Nzbrd = Designer.Nzbrd_Flexural;
            double Nbrd = Designer.Nbrd_Torsional;
            double NbrdTF = Designer.Nbrd_TorsionalFlexural;
            double MybrdLT = Designer.Mybrd_LateralTorsional;

            double RatioFlexY = Designer.BucklingResistance_RatioFlexuralY;
            double RatioFlexZ = Designer.BucklingResistance_RatioFlexuralZ;
            double RatioTors = Designer.BucklingResistance_RatioTorsional;
            double RatioTorsFlex = Designer.BucklingResistance_RatioTorsionalFlexural;
            double RatioLatTors = Designer.BucklingResistance_RatioLateralTorsional;

            double BiaxialRatio11 = Designer.BucklingResistanceBendingAxial_Ratio11;
            double BiaxialRatio12 = Designer.BucklingResistanceBendingAxial_Ratio12;
            double BiaxialRatio13 = Designer.BucklingResistanceBendingAxial_Ratio13;
            double BiaxialRatio21 = Designer.BucklingResistanceBendingAxial_Ratio21;
            double BiaxialRatio22 = Designer.BucklingResistanceBendingAxial_Ratio22;
            double BiaxialRatio23 = Designer.BucklingResistanceBendingAxial_Ratio23;

            double Kyy = Designer.BucklingResistanceBendingAxial_Kyy;
            double Kyz = Designer.BucklingResistanceBendingAxial_Kyz;
            double Kzy = Designer.BucklingResistanceBendingAxial_Kzy;
            double Kzz = Designer.BucklingResistanceBendingAxial_Kzz;

            double Nrk = Designer.BucklingResistanceBendingAxial_Nrk;
            double Myrk = Designer.BucklingResistanceBendingAxial_Myrk;
            double Mzrk = Designer.BucklingResistanceBendingAxial_Mzrk;
            double XLT = Designer.BucklingResistanceBendingAxial_XLT;
            
            dt.Rows.Add(new object[] {
				1,
				Designer.L,
				Designer.Lcr,
				Nybrd,
				Nzbrd,
				Nbrd,
				NbrdTF,
				MybrdLT,
				RatioFlexY,
				RatioFlexZ,
				RatioTors,
				RatioTorsFlex,
				RatioLatTors,
				BiaxialRatio11,
				BiaxialRatio12,
				BiaxialRatio13,
				BiaxialRatio21,
				BiaxialRatio22,
				BiaxialRatio23,
				Kyy,
				Kyz,
				Kzy,
				Kzz,
				Nrk,
				Myrk,
				Mzrk,
				XLT
			});
            return dt;
        }
        private static string GetConnectionString()
        {
            string strPath = MDBExporter.DatabaseName();
            System.Text.StringBuilder strConn = new System.Text.StringBuilder();
            strConn.AppendFormat("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};" + "User Id=admin;Password=;", strPath);
            return strConn.ToString();
        }
    }
}
