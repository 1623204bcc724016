/*
 * Builds an earthwork construction plan from two named surfaces. The click handler reads the grid
 * options into the shared Utilities.EarthWorkSetting, saves them, and calls a drawing routine:
 * over the surfaces, or inside m_PlContour when that polyline is set. A rotated grid is handled by
 * turning the surfaces, and the polyline, back by the rotation angle about the base point,
 * drawing, then turning them forward again. FindBasePoint sweeps a rotated probe line off a
 * surface until the line stops crossing it.
 */
using System;
using System.Windows.Forms;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using Autodesk.AECC.Interop.UiLand;
using Autodesk.AECC.Interop.Land;

namespace AeccEarthWorkPlan
{
	public partial class EarthWorkConstructionPlanUI : System.Windows.Forms.Form
	{
		/// <summary>
		/// The form closes only on success, so after a failure it stays open with the progress
		/// controls still shown.
		/// </summary>
		private void CreateButton_Click(object sender, System.EventArgs e)
		{			
			CreatingPlanGroupBox.Visible=true;
			CreatingPlanProgressBar.Visible=true;
			bool bSucceed;			
			string strExistingSurfaceName=this.ExistingSurfaceComboBox.Text;
			string strFinishedSurfaceName=this.FinishedSurfaceComboBox.Text;
			// Plan entities are keyed by "existing@finished", e.g. "EG@FG", so earlier entities
			// for this surface pair are removed before redrawing.
			string sLastUserName=strExistingSurfaceName+"@"+strFinishedSurfaceName;
			DeleteThisEarthWorkEntities(ref Utilities.EarthWorkSetting,sLastUserName);
			Utilities.EarthWorkSetting.XSpace=Convert.ToDouble(horizontal_interval.TrimEnd('\''));
			Utilities.EarthWorkSetting.YSpace=Convert.ToDouble(vertical_interval.TrimEnd('\''));
			Utilities.EarthWorkSetting.DrawHorVerStatTable=statistical_table;
			Utilities.EarthWorkSetting.DrawStatGridSpace=distance_lable;

			// Accurate calculation is chosen only when the method text equals the accuracy-method
			// resource name.
			if (method==AeccEarthWorkPlan.Properties.Resources.NameAccuracyMethod)
			{
				Utilities.EarthWorkSetting.AccurateCalculate=true;;
			}
			else
			{
				Utilities.EarthWorkSetting.AccurateCalculate=false;;
			}
			// Settings are saved before drawing, so they persist even if drawing fails.
			Utilities.EarthWorkSetting.WriteToFile();
			ProgressBar oProgressBar=new ProgressBar();
			ProgressBar oCreatingProgressBar=this.CreatingPlanProgressBar;
			// Both tests are exact floating-point comparisons: rotation must be exactly 0 and the
			// angle exactly Math.PI/2.
			if ((rotation_angle_value==0)&&(angle_between_grid_lines_value==(Math.PI/2)))
			{				
				if (m_PlContour==null)
				{		
					for (int i=0; i<this.SurfaceArray.Count;i++)
					{
						AeccSurface oSurface=(AeccSurface)this.SurfaceArray[i];
					}
					foreach (AeccSurface oSurface in g_oAllSurfs)
					{
					}
					bSucceed=DrawEarthWorkSurf(strExistingSurfaceName,
						strFinishedSurfaceName,ref Utilities.EarthWorkSetting,
						m_nGridOriX,m_nGridOriY,ref oProgressBar,ref oCreatingProgressBar);
				}
				else
				{					
					bSucceed=DrawEarthWorkPline(strExistingSurfaceName,
						strFinishedSurfaceName,m_PlContour,ref Utilities.EarthWorkSetting,
						m_nGridOriX,m_nGridOriY,ref oProgressBar,ref oCreatingProgressBar);
				}
			}
			else if (angle_between_grid_lines_value==Math.PI/2)
			{
				Utilities.BasePoint[0]=Convert.ToDouble(GridPointXTextBox.Text.TrimEnd('\''));
				Utilities.BasePoint[1]=Convert.ToDouble(GridPointYTextBox.Text.TrimEnd('\''));
				Utilities.BasePoint[2]=0.0;
				// Rotating by the negative angle lines the surfaces up with the axes, so the
				// drawing code can use an unrotated grid.
				g_oAllSurfs[strFinishedSurfaceName].Rotate(Utilities.BasePoint,-rotation_angle_value);
				g_oAllSurfs[strExistingSurfaceName].Rotate(Utilities.BasePoint,-rotation_angle_value);						
				if (m_PlContour==null)
				{
					bSucceed=DrawEarthWorkSurf(strExistingSurfaceName,
						strFinishedSurfaceName,ref Utilities.EarthWorkSetting,
						m_nGridOriX,m_nGridOriY,ref oProgressBar,ref oCreatingProgressBar);
				}
				else
				{
					m_PlContour.Rotate(Utilities.BasePoint,-rotation_angle_value);					
					bSucceed=DrawEarthWorkPline(strExistingSurfaceName,
						strFinishedSurfaceName,m_PlContour,ref Utilities.EarthWorkSetting,
						m_nGridOriX,m_nGridOriY,ref oProgressBar,ref oCreatingProgressBar);
					// The polyline is restored here and the surfaces just below, so each rotation
					// is undone once drawing returns.
					m_PlContour.Rotate(Utilities.BasePoint,+rotation_angle_value);
				}
				g_oAllSurfs[strFinishedSurfaceName].Rotate(Utilities.BasePoint,rotation_angle_value);
				g_oAllSurfs[strExistingSurfaceName].Rotate(Utilities.BasePoint,rotation_angle_value);
			}
			else
			{
				// Grid lines that are not perpendicular draw nothing, so this counts as a
				// failure.
				bSucceed=false;
			}
			m_buttonclick=ButtonStatus.Others;
			if (bSucceed)
			{
				 EWPApplication.MessageBox(AeccEarthWorkPlan.Properties.Resources.PromptCreateEarthWorkConstructionPlanSucceed);
				 this.Close();
			}
		}
		public double[] FindBasePoint(string sDgnSurfName)
		{	
			double[] Points;			
			AeccSurface oDgnSurface;
			AcadLWPolyline oLightPoly;
			oDgnSurface=g_oAllSurfs[sDgnSurfName];			
			Points=(double[])oDgnSurface.Points;
			int PointCount=Points.Length;
			double []oldPoints=new double[4];
			// The start point comes from the middle of the surface's flat coordinate array, e.g. a
			// 12-value array gives Points[6] and Points[7].
			oldPoints[0]=Points[PointCount/2];
			oldPoints[1]=Points[PointCount/2+1];
			oldPoints[2]=oldPoints[0]+100;
			oldPoints[3]=oldPoints[1];
			// The probe is a 100-unit horizontal segment. It is turned about its own start, so its
			// first vertex stays where it is.
			oLightPoly=EWPApplication.AeccXApplication.ActiveDocument.ModelSpace.AddLightWeightPolyline(oldPoints);			
			double[] basePoint=new double[3];
			basePoint[0]=oldPoints[0];
			basePoint[1]=oldPoints[1];
			basePoint[2]=0;			
			oLightPoly.Rotate(basePoint,rotation_angle_value);			
			AcadLWPolyline oLightPoly2=EWPApplication.AeccXApplication.ActiveDocument.ModelSpace.AddLightWeightPolyline(oldPoints);						
			oLightPoly2.Rotate(basePoint,rotation_angle_value+Math.PI/2);			
			double step=0.1;
			while (true)
			{
				// The first segment that meets no edge of the surface lies past it: its start is the
				// base point, and the probe segments are removed.
				if (((double[])oDgnSurface.IntersectWith(oLightPoly,AcExtendOption.acExtendBoth)).Length==0)
				{
					oLightPoly.Delete();
					oLightPoly2.Delete();
					return basePoint;
				}
				// The start moves along (sin θ, -cos θ), which is perpendicular to the probe; with
				// θ = 0 it moves straight down in y.
				oldPoints[0]=((double[])oLightPoly.Coordinates)[0]+step*System.Math.Sin(rotation_angle_value);
				oldPoints[1]=((double[])oLightPoly.Coordinates)[1]-step*System.Math.Cos(rotation_angle_value);
				oldPoints[2]=oldPoints[0]+100;
				oldPoints[3]=oldPoints[1];
				oLightPoly.Delete();
				basePoint[0]=oldPoints[0];
				basePoint[1]=oldPoints[1];
				basePoint[2]=0;			
				oLightPoly=EWPApplication.AeccXApplication.ActiveDocument.ModelSpace.AddLightWeightPolyline(oldPoints);
				oLightPoly.Rotate(basePoint,rotation_angle_value);				
				// The step grows by 0.1 each pass, so the total offsets are 0.1, 0.3, 0.6, 1.0 and
				// so on.
				step=step+0.1;
			}	
		}

		
	}
}
