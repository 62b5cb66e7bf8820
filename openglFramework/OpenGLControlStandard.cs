/*
 * Adds editing, preset views, zoom-to-fit, mouse selection and a progress-bar overlay to the
 * entities shown by OpenGLControl, using the entities list, zoom rectangles, rotation and
 * projection state it inherits. A left press picks a selection action from the four mode flags and
 * records the start point. A drag updates the box, and the release resolves the selection. The
 * visible modes read back a colour-coded back buffer, and the other modes use OpenGL selection
 * mode with the name stack. The selected entities are then gathered in list order and raised
 * through OpenGLSelectionHandler. Key-up shortcuts route to the editing methods.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Collections;
using System.Drawing.Imaging;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Drawing.Drawing2D;
using System.Timers;
using openglFramework.Geometry;
using openglFramework.Standard;
using OpenGL;
using System.Runtime.CompilerServices;

namespace openglFramework 
{
	public class OpenGLControlStandard : OpenGLControl
	{

		private int progressBarValue = 0;

		/// <summary>
		/// Smallest pick region, in pixels, on each axis; a click without a drag is widened to this
		/// size around the click point.
		/// </summary>
		private int pickBoxSize = 6;
		/// <summary>
		/// Receives OpenGL selection-mode hit records; it is pinned only while SelectByPick or
		/// SelectByBox resolves.
		/// </summary>
		private int[] selectBuffer;
		private int selectBufferSize = 1048575;
		/// <summary>
		/// These four flags are tested in OnMouseDown in this order: visible pick, visible box,
		/// pick, box. The first one set decides the action.
		/// </summary>
		protected bool selectByPickButtonDown = false;
		protected bool selectByBoxButtonDown = false;
		protected bool selectVisibleByPickButtonDown = false;
		protected bool selectVisibleByBoxButtonDown = false;

		/// <summary>
		/// Receives the selected entities; ClearSelection passes null instead of an empty array.
		/// </summary>
		public delegate void SelectionHandler(object[] selectionList);

		public event SelectionHandler OpenGLSelectionHandler;

		public OpenGLControlStandard() : base()
		{
			selectBuffer = new int[selectBufferSize];
		}
		
		#region Properties....
		[Category("Selection")]
		public int PickBoxSize
		{
			get { return(pickBoxSize); }
			set { pickBoxSize = value; }
		}

		[Category("Selection")]
		public bool SelectByPickButtonDown
		{
			get {	return selectByPickButtonDown;}
			set {	selectByPickButtonDown = value;}
		}

		[Category("Selection")]
		public bool SelectByBoxButtonDown
		{
			get {	return selectByBoxButtonDown;}
			set {	selectByBoxButtonDown = value;}
		}


		[Category("Selection")]
		public bool SelectVisibleByPickButtonDown
		{
			get {	return selectVisibleByPickButtonDown;}
			set {	selectVisibleByPickButtonDown = value;}
		}

		[Category("Selection")]
		public bool SelectVisibleByBoxButtonDown
		{
			get {	return selectVisibleByBoxButtonDown;}
			set {	selectVisibleByBoxButtonDown = value;}
		}

		/// <summary>
		/// Read as a percentage by DrawProgressBar.
		/// </summary>
		public int ProgressBarValue
		{
			get {	return progressBarValue;	}
			set {progressBarValue = value;}
		}
		#endregion


		public override void ZoomFit()
		{
			// With no entities the extents would stay at their inverted start values, so nothing
			// is zoomed.
			if(entities.Count > 0)
			{
				UpdateBoundingRect();
				ZoomWindow(globalLeft, globalBottom, globalRight, globalTop);
			}
		}
	
		/// <summary>
		/// Maps a box in viewport pixels into the current zoom space, then widens its shorter side
		/// to the viewport aspect about the same centre. With an 800x600 viewport, a prevZoomRect
		/// height of 600 gives mapScale 1. A box from (0,0) to (400,100) becomes 400x100, so
		/// widthRatio is 2 and heightRatio is 6. The height becomes 400/viewportAspect, and Y drops
		/// by half the growth.
		/// </summary>
		public override void ZoomWindow(float x1,float y1, float x2, float y2)
		{
			NormalizeBox(ref x1,ref y1,ref x2,ref y2);

			float width = x2-x1;
			float height = y2-y1;

			float mapScale = prevZoomRect.Height/viewportRect.Height; 

			zoomRect.X = prevZoomRect.X + x1*mapScale;
			zoomRect.Y = prevZoomRect.Y + y1*mapScale;
			zoomRect.Height = height*mapScale;
			zoomRect.Width  = width*mapScale;


			float widthRatio = viewportRect.Width /zoomRect.Width ;
			float heightRatio =  viewportRect.Height/zoomRect.Height ;

			if(widthRatio < heightRatio)
			{
				float temp = zoomRect.Height;

				zoomRect.Height = zoomRect.Width/viewportAspect;
				zoomRect.Y -=  ((zoomRect.Height-temp)/2);
			}
			else
			{
				float temp = zoomRect.Width;
				zoomRect.Width = zoomRect.Height*viewportAspect;
				zoomRect.X -=  ((zoomRect.Width-temp)/2);
			}

			// Offset from the viewport centre to the zoom rectangle centre.
			zoomRectCenter.X = viewportRect.Width/2 -( zoomRect.X + zoomRect.Width /2);
			zoomRectCenter.Y = viewportRect.Height/2 -(zoomRect.Y + zoomRect.Height /2);
			this.Invalidate();
		}

		/// <summary>
		/// Sets up the same projection and modelview as drawing, so each entity's BoundingRect is
		/// measured under the current view, then folds every entity into the global extents.
		/// </summary>
		protected void UpdateBoundingRect()
		{
			ViewportSetup(this.Width, this.Height);

			gl.MatrixMode(gl.PROJECTION);
			gl.LoadIdentity();
			ApplyZoom();
			switch(projectionMode)
			{
				case(projectionType.Parallel):
					SceneSetupOrtho3D();
				break;
				case(projectionType.Perspective):
					SceneSetupPerispective3D();
				break;
			}
			
			gl.MatrixMode(gl.MODELVIEW);
			gl.LoadIdentity(); 
			gl.Translatef(0,0,zModel);
			gl.Rotatef(MU.radToDeg(rotAngle),rotAxis.x,rotAxis.y,rotAxis.z);
			gl.Rotatef(-90,1,0,0);
			CenterTheModel();
			gl.Scalef(scaleTo100,scaleTo100,scaleTo100);

			//Now area extents
			globalLeft  = float.MaxValue;
			globalBottom= float.MaxValue;
			globalRight = float.MinValue;
			globalTop   = float.MinValue;

			foreach(EntityStandard entity in entities)
			{
				entity.BoundingRect(ref globalLeft,ref globalBottom,ref globalRight,ref globalTop);
			}
		}

	
		protected override void  OnKeyUp(KeyEventArgs e)
		{
			// Ctrl combinations act on key release; Delete below acts with or without modifiers.
			bool ctrlIsPressed = ((e.Modifiers & Keys.Control) == Keys.Control);
			if(ctrlIsPressed)
			{
				switch (e.KeyCode)
				{
					case Keys.I : 
						InvertSelection();
						break;
					case Keys.A : 
						SelectAll();
						break;
					case Keys.D:
						DuplicateSelected();
						break;
					case Keys.F:
						FlipNormalSelected();
						break;
					case Keys.Add:
						Zoom(-40);
						break;
					case Keys.Subtract:
						Zoom(40);
						break;
				}
			}

			switch (e.KeyCode)
			{
				case Keys.Delete: 
					DeleteSelected();
					break;
			}

			base.OnKeyUp (e);
		}

		/// <summary>
		/// Each selected entity is flipped and then deselected.
		/// </summary>
		public void FlipNormalSelected()
		{
			foreach(EntityStandard entity in entities)
			{
				if(entity.Selected)
				{
					entity.FlipNormal();						
					entity.Selected = false;
				}
			}
			this.Invalidate();
		}
		

		/// <summary>
		/// Count is re-read each pass, so copies appended here fall inside the loop range. Each
		/// copy gets the fixed transformation before being appended, and its source is deselected.
		/// </summary>
		public void DuplicateSelected()
		{
			for(int i=0;i<entities.Count;i++)
			{
				EntityStandard entity =(EntityStandard) entities[i];

				if(entity.Selected)
				{
					EntityStandard newEntity = entity.Duplicate();
					newEntity.ApplyTransform(new Transformation(0,0,0,50,100,50));
					entities.Add(newEntity);
					entity.Selected = false;
				}
			}
			// Refinement and model size are refreshed after the copies are added.
			UpdateRefinement();
			UpdateModelSize();
			this.Invalidate();
		}


		public void DeleteSelected()
		{
			// Walks backwards so RemoveAt never shifts an index not yet visited.
			for(int i=entities.Count-1;i>=0;i--)
			{
				if(((EntityStandard)entities[i]).Selected)
					entities.RemoveAt(i);
			}
			UpdateModelSize();
			this.Invalidate();
			// Labels are dropped only once the last entity is gone.
			if(entities.Count==0)
			{
				labels.Clear();
			}
		}


		/// <summary>
		/// Each preset view sets an axis-angle rotation, updates the camera with
		/// UpdateCameraQuat(false), then fits the model.
		/// </summary>
		public void IsoView()
		{
			rotAxis.x = (float)0.7;
			rotAxis.y = (float)-0.7;
			rotAxis.z = (float)-0.2;
			// (0.7, -0.7, -0.2) is not unit length, so it is normalised before use.
			rotAxis.Normalize();
			rotAngle = MU.degToRad(45);

			UpdateCameraQuat(false);
			ZoomFit();
		}

		public void TopView()
		{
			rotAxis.x = 1;
			rotAxis.y = 0;
			rotAxis.z = 0;
			rotAngle = MU.degToRad(90);

			UpdateCameraQuat(false);
			ZoomFit();
		}

		public void FrontView()
		{
			rotAxis.x = 1;
			rotAxis.y = 0;
			rotAxis.z = 0;
			rotAngle = 0;

			UpdateCameraQuat(false);
			ZoomFit();
		}
		
		public void SideView()
		{
			rotAxis.x = 0;
			rotAxis.y = 1;
			rotAxis.z = 0;
			rotAngle = MU.degToRad(-90);

			UpdateCameraQuat(false);
			ZoomFit();
		}

		#region Selection...
		protected override void  OnMouseDown(MouseEventArgs e)
		{
			// Start and current points both take the press position, so a click without a drag
			// gives a zero-size box that OnMouseUp widens to pickBoxSize.
			if(e.Button ==  MouseButtons.Left && selectVisibleByPickButtonDown)
			{
				action = actionType.SelectVisibleByPick;		
				curPoint.x = e.X;
				curPoint.y = e.Y;
			
				lastPoint.x = curPoint.x;
				lastPoint.y = curPoint.y;
			}
			else if(e.Button ==  MouseButtons.Left && selectVisibleByBoxButtonDown)
			{
				action = actionType.SelectVisibleByBox;		
				curPoint.x = e.X;
				curPoint.y = e.Y;
			
				lastPoint.x = curPoint.x;
				lastPoint.y = curPoint.y;
			}
			else if(e.Button ==  MouseButtons.Left && selectByPickButtonDown)
			{
				action = actionType.SelectByPick;		
				curPoint.x = e.X;
				curPoint.y = e.Y;
			
				lastPoint.x = curPoint.x;
				lastPoint.y = curPoint.y;
			}
			else if(e.Button ==  MouseButtons.Left && selectByBoxButtonDown)
			{
				action = actionType.SelectByBox;		
				curPoint.x = e.X;
				curPoint.y = e.Y;
			
				lastPoint.x = curPoint.x;
				lastPoint.y = curPoint.y;
			}

			base.OnMouseDown (e);
		}

		protected override void  OnMouseMove(MouseEventArgs e)
		{
			switch(action)
			{
				// Only box actions track the drag; pick actions ignore movement.
				case actionType.SelectByBox :
				case actionType.SelectVisibleByBox:
					curPoint.x = e.X;
					curPoint.y = e.Y;
					SelectionBoxOnStatusBar();
					this.Invalidate();
					break;
			}					
			base.OnMouseMove (e);
		}

		protected override void  OnMouseUp(MouseEventArgs e)
		{
			
			// Window y grows downward and OpenGL y grows upward, hence Height minus y. In a
			// 400-high control with pickBoxSize 6, a click at (100,50) gives left=right=100 and
			// bottom=top=350. Both sizes are 0, so left becomes 97 and bottom 347, with a 6x6
			// region.
			if(e.Button == MouseButtons.Left)
			{
				float left= lastPoint.x;
				float bottom = this.Height - lastPoint.y;
				float right = curPoint.x;
				float top = this.Height - curPoint.y;

				NormalizeBox(ref left,ref bottom,ref right,ref top);

				int width = (int)(right-left);
				int height = (int)(top-bottom);

				if(width < pickBoxSize)
				{
					left -= (pickBoxSize/2);
					width = pickBoxSize;
				}

				if(height < pickBoxSize)
				{
					bottom -= (pickBoxSize/2);
					height = pickBoxSize;
				}
				// Holding Ctrl toggles the hit entities; otherwise the selection is cleared and
				// the hits are selected.
				bool xor = ((Control.ModifierKeys & Keys.Control) == Keys.Control);
		
				switch(action)
				{
					case actionType.SelectVisibleByPick :
					case actionType.SelectVisibleByBox:
						// Redraws every entity in a unique flat colour into the back buffer, under
						// the same transforms as the visible scene, so pixels can be mapped back
						// to entities.
						gl.Clear(gl.COLOR_BUFFER_BIT|gl.DEPTH_BUFFER_BIT);

						gl.MatrixMode(gl.PROJECTION);
						gl.LoadIdentity();
						ApplyZoom();
						switch(projectionMode)
						{
							case(projectionType.Parallel):
								SceneSetupOrtho3D();
								break;
							case(projectionType.Perspective):
								SceneSetupPerispective3D();
								break;
						}
			
						gl.MatrixMode(gl.MODELVIEW);
						gl.LoadIdentity(); 
						gl.Translatef(0,0,zModel);
						gl.Rotatef(MU.radToDeg(rotAngle),rotAxis.x,rotAxis.y,rotAxis.z);
						gl.Rotatef(-90,1,0,0);
						CenterTheModel();
						gl.Scalef(scaleTo100, scaleTo100, scaleTo100);

						DrawBackBufferSelectableEntities();
				
						ArrayList visibleFaces =new ArrayList();
					
						if(!xor)
						{
							foreach(EntityStandard entity in entities)
							{
								entity.Selected = false;
							}
						}

						// Three bytes per RGB pixel; PACK_ALIGNMENT 1 keeps rows tightly packed so
						// the buffer size matches exactly.
						byte[] pixelData = new byte[width * 3 * height];
				
						gl.ReadBuffer(gl.BACK);
						gl.PixelStorei(gl.PACK_ALIGNMENT, 1);
						gl.ReadPixels((int)left, (int)bottom, width, height, gl.RGB, gl.UNSIGNED_BYTE, pixelData);

						int lastFace = -1;
						int totalLoopCounts = width * height;
						// ReadPixels fills rows bottom-up, left to right, which sets the order in
						// which faces are met.
						for (int i = 0; i < totalLoopCounts; i++)
						{
							int dataIndex = i * 3;
							// Reassembles the entity index from red, green and blue, the reverse
							// of the encoding in DrawBackBufferSelectableEntities.
							int currentFace = pixelData[dataIndex] + (pixelData[dataIndex + 1] << 8) + (pixelData[dataIndex + 2] << 16);

							// Values not below the entity count are ignored. Skipping a repeat of
							// the previous pixel avoids most Contains scans on large regions.
							if (currentFace < entities.Count && currentFace != lastFace)
							{
								if (visibleFaces.Contains(currentFace) == false)
								{
									visibleFaces.Add(currentFace);
								}
						
								lastFace = currentFace;
							}
						}

	
						// A visible pick keeps only the first entity met in scan order.
						if(action == actionType.SelectVisibleByPick && visibleFaces.Count >1)
						{
							//take only one
							visibleFaces.RemoveRange(1,visibleFaces.Count-1);
						}
				
						if(xor)
						{
							foreach(int i in visibleFaces)
							{
								EntityStandard entity = (EntityStandard)entities[i];
								entity.Selected = !entity.Selected;
							}

							DrawScene(1,true);
						}
						else
						{
							foreach(int i in visibleFaces)
							{
								EntityStandard entity = (EntityStandard)entities[i];
								entity.Selected = true;
							}
							DrawScene(1,true);
						}

						break;
					case actionType.SelectByPick :
					case actionType.SelectByBox:
	#region selection						
						if(!xor)
						{
							foreach(EntityStandard entity in entities)
							{
								entity.Selected = false;
							}
						}
							// Pinned because OpenGL keeps the buffer address from SelectBuffer and
							// writes hits into it until RenderMode returns; it is freed after the
							// hits are read.
							GCHandle gch =  GCHandle.Alloc(selectBuffer, GCHandleType.Pinned);
							gl.SelectBuffer(selectBufferSize, selectBuffer);   
							gl.RenderMode(gl.SELECT);
							
							gl.MatrixMode(gl.PROJECTION);
							gl.LoadIdentity();

						{
							int [] viewport = new int[4] {0,0, (int)viewportRect.Width, (int)viewportRect.Height};
					
							// Maps the pick region from viewport pixels into zoom space, as
							// ZoomWindow does.
							float mapScale = prevZoomRect.Width/viewportRect.Width; 
					
							float pickCenterX = prevZoomRect.X + left*mapScale;
							float pickCenterY = prevZoomRect.Y + bottom*mapScale;
							float pickWidth = width*mapScale;
							float pickHeight = height*mapScale;

							// Restricts the projection to the pick region, centred on the region's
							// middle, before the scene projection is multiplied in.
							glu.PickMatrix(pickCenterX+pickWidth/2,pickCenterY +pickHeight/2,pickWidth,pickHeight,viewport);

							switch(projectionMode)
							{
								case(projectionType.Parallel):
									SceneSetupOrtho3D();
									break;
								case(projectionType.Perspective):
									SceneSetupPerispective3D();
									break;
							}
								gl.MatrixMode(gl.MODELVIEW);
								gl.LoadIdentity(); 
								gl.Translatef(0,0,zModel);
								gl.Rotatef(MU.radToDeg(rotAngle),rotAxis.x,rotAxis.y,rotAxis.z);

								gl.Rotatef(-90,1,0,0);
								CenterTheModel();
								gl.Scalef(scaleTo100,scaleTo100,scaleTo100);

 
						
								// Draws with each entity's list index loaded as its name.
								DrawSelectableEntities();
						
							// Leaving selection mode returns the number of hit records written.
							int hits = gl.RenderMode(gl.RENDER);
							if(hits>0)
							{
								if(action == actionType.SelectByPick)
								{
									// Each hit record holds the name count, minimum depth and
									// maximum depth, then the names. With one name per entity a
									// record is four ints, so slot 3 is the entity index of the
									// first record.
									int idx = selectBuffer[3];
									EntityStandard ent = (EntityStandard)entities[idx];
					
									if(xor)
									{
										ent.Selected = !ent.Selected;
									}
									else
									{
										ent.Selected = true;
									}
								}
								else
								{
									for(int i= 0; i<hits; i++)
									{
										// Record i starts at i*4, so its single name sits at
										// i*4+3.
										int idx = selectBuffer[i*4+3];
										EntityStandard ent = (EntityStandard)entities[idx];

										if(xor)
										{
											ent.Selected = !ent.Selected;
										}
										else
										{
											ent.Selected = true;
										}
									}
								}
							}
							gch.Free();
						}
#endregion 
						break;
				}
				// Counts the selected entities first so the array is sized exactly, then fills it
				// in list order.
				int count =0;
		
				foreach(EntityStandard entity in entities)
				{
					if(entity.Selected) 
						count++;
				}

				object[] selectionToScript = new object[count];
		
				count=0;
				int index =0;
				foreach(EntityStandard entity in entities)
				{
					if(entity.Selected) 
					{
						selectionToScript[count++] = entities[index];	
					}
					index++;
				}

				OpenGLSelection(selectionToScript);
			}		

			base.OnMouseUp (e);
		}

		/// <summary>
		/// Clears every flag and notifies with null rather than an empty array.
		/// </summary>
		public void ClearSelection()
		{
			foreach(EntityStandard entity in entities)
			{
				entity.Selected = false;
			}
			OpenGLSelection(null);

			this.Invalidate();
		}

		public void SelectAll()
		{
			int selectionCount=0;
			foreach(EntityStandard entity in entities)
			{
				entity.Selected = true;
				selectionCount++;
			}

			// Every entity is selected, so the array holds the whole list in order.
			object[] selectionToScript = new object[selectionCount];
		
			selectionCount=0;
			foreach(EntityStandard entity in entities)
			{
				selectionToScript[selectionCount++] = entity;
			}

			OpenGLSelection(selectionToScript);
			this.Invalidate();
		}

		/// <summary>
		/// Flips each flag, then reports the new selection in list order.
		/// </summary>
		public void InvertSelection()
		{
			foreach(EntityStandard entity in entities)
			{
				entity.Selected = !entity.Selected;
			}
			int count=0;
		
			foreach(EntityStandard entity in entities)
			{
				if(entity.Selected) 
					count++;
			}

			object[] selectionToScript = new object[count];
		
			count=0;
			foreach(EntityStandard entity in entities)
			{
				if(entity.Selected) 
				{
					selectionToScript[count++] = entity;
				}
			}

			OpenGLSelection(selectionToScript);
			this.Invalidate();
		}

		#endregion

		protected override void DrawSelectableEntities()
		{
			// Lighting is off, and PushName(0) gives LoadName a stack slot to replace for each
			// entity.
			gl.Disable(gl.LIGHTING);
			gl.InitNames();				
			gl.PushName(0);
			int index = 0;
			foreach(EntityStandard entity in entities)
			{
				gl.LoadName((uint)(index));
				entity.DrawForSelection(Color.Black);
				index++;
			}
 		}

		protected void DrawBackBufferSelectableEntities()
		{
			// Culling, when enabled, keeps back faces from overwriting the front faces' colour
			// codes.
			if(backFaceCulling)
			{
				gl.Enable(gl.CULL_FACE);
			}
			gl.Disable(gl.LIGHTING);
			gl.PolygonMode(gl.FRONT_AND_BACK   , gl.FILL);
			
			int index = 0;
			foreach(EntityStandard entity in entities)
			{
				// The low, middle and high bytes of the index, each reduced modulo
				// MaxTextureNames, become red, green and blue. This encoding must stay in step
				// with the decoding in OnMouseUp. Lighting is disabled so the colours reach the
				// buffer unshaded.
				Color color = Color.FromArgb(0,index%MaxTextureNames,(index>>8)%MaxTextureNames,(index>>16)%MaxTextureNames);
				entity.DrawForSelection( color);
				index++;
			}
		}

		/// <summary>
		/// Draws the drag box as a translucent fill, alpha 140 of 255, under a stippled outline in
		/// black or white, depending on the background mode.
		/// </summary>
		protected override void  DrawSelectionBox(byte r, byte g, byte b)
		{
			float left= curPoint.x;
			float bottom = this.Height - curPoint.y;
			float right = lastPoint.x;
			float top = this.Height - lastPoint.y;

			NormalizeBox(ref left,ref bottom,ref right,ref top);

			gl.Enable(gl.BLEND);
			gl.BlendFunc(gl.SRC_ALPHA, gl.ONE_MINUS_SRC_ALPHA);
			gl.Color4ub(r, g, b , 140);

			gl.Disable(gl.CULL_FACE);
			gl.PolygonMode(gl.FRONT   , gl.FILL		);
						
			gl.Begin(gl.QUADS)	;
			DrawBox((int)left,(int)bottom,(int)right,(int)top,0); 
			gl.End();

			gl.Disable(gl.BLEND);
			if(backgroundMode == backgroundType.Black)
				gl.Color3ub(0, 0,0);
			else 
				gl.Color3ub(255,255,255);

			gl.LineStipple(1, 0x0f0f);
			gl.Enable(gl.LINE_STIPPLE);
		    gl.Begin(gl.LINE_LOOP);
			DrawBox((int)left,(int)bottom,(int)right,(int)top,1); 
			gl.End();

			gl.Disable(gl.LINE_STIPPLE);
		}

		/// <summary>
		/// Draws a status caption and a column of 20 ticks spaced 7 units apart. The first
		/// 20*value/100 ticks, by integer division, are red, and the rest are dim. For value 50,
		/// ticks 1 to 10 are red, then the dim pass is shifted 70 units and draws ticks 11 to 20.
		/// </summary>
		protected override void DrawProgressBar()
		{
			gl.Color3ub(50,50,50);

			if(progressBarValue > 0)
			{
				DrawText(Width-74, 178, "Working...");
			}
			else
			{
				DrawText(Width-42, 178, "Idle");
			}

			DrawText(Width-75,156,"100%");
			DrawText(Width-63,18,"0%");

			gl.Enable(gl.BLEND);
			gl.BlendFunc(gl.SRC_ALPHA, gl.ONE_MINUS_SRC_ALPHA);

			gl.Color4ub(220, 0,0 ,150);
	
			gl.PushMatrix();

			// Red ticks are drawn only above 5 percent.
			if(progressBarValue > 5)
			{
				for(int i = 0; i<(20*progressBarValue/100);i++)
				{
					gl.Translatef(0,7,0);
					drawProgressTick(Width-40,16);
				}
			}
			gl.PopMatrix();

			gl.Color4ub(0,0,0,63);
			gl.PushMatrix();

			int blackOffset = 20*progressBarValue/100;
			gl.Translatef(0,7*blackOffset,0);

			for(int i=blackOffset;i<20;i++)
			{
				gl.Translatef(0,7,0);
				drawProgressTick(Width-40,16);
			}
			
			
			gl.PopMatrix();

			gl.Disable(gl.BLEND);

		}

		/// <summary>
		/// A 16x4 quad placed just in front of the label depth.
		/// </summary>
		private void drawProgressTick(int x, int y)
		{
			gl.Begin(gl.QUADS);
			gl.Vertex3i(x   , y   ,(int)zLabels+1);
			gl.Vertex3i(x+16, y   ,(int)zLabels+1);
			gl.Vertex3i(x+16, y+4 ,(int)zLabels+1);
			gl.Vertex3i(x   , y+4 ,(int)zLabels+1);
			gl.End();

		}

		protected void OpenGLSelection(object[] selectionList)
		{
			// The event is raised only when a handler is attached.
			if(OpenGLSelectionHandler != null)
			{
				OpenGLSelectionHandler(selectionList);
			}
		}
	}
}
