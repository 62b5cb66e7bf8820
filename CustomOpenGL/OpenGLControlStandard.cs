/*
 * Extends the base OpenGL control with entity selection, fitted zoom, preset views and keyboard
 * shortcuts for the shared entities list. A mouse press picks a selection mode from the button and
 * the Selection flags and records the start point. Moves drag out a rubber-band box. The release
 * resolves the box to entity indices in one of two ways: by drawing each entity in an
 * index-encoded colour and reading back-buffer pixels, or by OpenGL selection mode with one name
 * per entity. Left-button results set Selected and raise OpenGLSelectionHandler with the selected
 * entities in list order; right-button results set SelectedRight.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Runtime.InteropServices;

using OpenGL;
using openglFramework.Geometry;

namespace CustomOpenGL
{
	public class OpenGLControlStandard : OpenGLControl
	{

        /// <summary>
        /// Subscribers receive the selected entities in the order they sit in entities, or null
        /// from ClearSelection.
        /// </summary>
        public delegate void SelectionHandler(object[] selectionList);
        public event SelectionHandler OpenGLSelectionHandler;
        /// <summary>
        /// Stored and exposed through ProgressBarValue only; nothing in this class reads it.
        /// </summary>
        private int progressBarValue = 0;
        /// <summary>
        /// Minimum width and height in pixels of the region tested on mouse up. A plain click
        /// yields a zero-size box that is widened to this size.
        /// </summary>
        private int pickBoxSize = 6;
        /// <summary>
        /// Element count of selectBuffer, passed to gl.SelectBuffer as the capacity for hit
        /// records.
        /// </summary>
        private int selectBufferSize = (0xFFFFF);
        /// <summary>
        /// Allocated once in the constructor and reused by every selection-mode pick, which pins it
        /// while OpenGL writes hit records into it.
        /// </summary>
        private int[] selectBuffer;
        /// <summary>
        /// The four flags are checked in a fixed order by OnMouseDown, so with several set, the
        /// earlier check decides the action.
        /// </summary>
        protected bool selectByPickButtonDown = false;
        protected bool selectByBoxButtonDown = false;
        protected bool selectVisibleByPickButtonDown = false;
        protected bool selectVisibleByBoxButtonDown = false;


		public OpenGLControlStandard()
        {
            selectBuffer = new int[selectBufferSize];
        }

        #region Selection Stuff

        /// <summary>
        /// CategoryAttribute groups these properties under Selection in a property grid.
        /// </summary>
        [CategoryAttribute("Selection")]
        public int PickBoxSize { 
            get { return pickBoxSize; }
            set { pickBoxSize = value; }
        }

        [CategoryAttribute("Selection")]
        public bool SelectByPickButtonDown {
            get { return selectByPickButtonDown; }
            set { selectByPickButtonDown = value; }
        }

        [CategoryAttribute("Selection")]
        public bool SelectByBoxButtonDown {
            get { return selectByBoxButtonDown; }
            set { selectByBoxButtonDown = value; }
        }

        [CategoryAttribute("Selection")]
        public bool SelectVisibleByPickButtonDown {
            get { return selectVisibleByPickButtonDown; }
            set { selectVisibleByPickButtonDown = value; }
        }

        [CategoryAttribute("Selection")]
        public bool SelectVisibleByBoxButtonDown {
            get { return selectVisibleByBoxButtonDown; }
            set { selectVisibleByBoxButtonDown = value; }
        }

        public int ProgressBarValue
        {
            get { return progressBarValue; }
            set { progressBarValue = value; }
        }

        #endregion Selection Stuff

        /// <summary>
        /// Adds a 12-unit margin on every side of the model's screen bounds. With no entities it
        /// does nothing, because the bounds would still hold their MaxValue/MinValue starting
        /// values.
        /// </summary>
        public override void ZoomFit()
        {
            if (entities.Count > 0)
            {
                UpdateBoundingRect();
                ZoomWindow(globalLeft - 12, globalBottom - 12,
                            globalRight + 12, globalTop + 12);
            }
        }

        /// <summary>
        /// Maps a box given in viewport pixels into the coordinates of the previous zoom rectangle.
        /// It then grows one side so the box keeps the viewport's aspect ratio, centred on the
        /// original box, and finally stores the pan offset and repaints.
        /// </summary>
        public override void ZoomWindow(float x1, float y1, float x2, float y2)
        {
            NormalizeBox(ref x1, ref y1, ref x2, ref y2);
            float width = x2 - x1;
            float height = y2 - y1;
            //get the scale of the old rectangle to the new 
            //rectangle by dividing the viewport rectangle by the new rectangle
            float r2rdim = prevZoomRect.Height / viewportRect.Height;

            zoomRect.X = prevZoomRect.X + x1 * r2rdim;
            zoomRect.Y = prevZoomRect.Y + y1 * r2rdim;

            zoomRect.Height = height * r2rdim;
            zoomRect.Width = width * r2rdim;
            float xRatio = viewportRect.Width / zoomRect.Width;
            float yRatio = viewportRect.Height / zoomRect.Height;
            
            // A smaller xRatio means the box is wider relative to the viewport, so its height is
            // enlarged. For example, if viewportAspect is 2 and the box is 100 by 100, the ratios
            // tie and the else branch widens it to 200, moving X left by 50 to stay centred.
            if (xRatio < yRatio)
            {
                //figure out what the Height that keeps the viewportRect
                //Aspect ratio on the zoom rectangle
                float oldHeight = zoomRect.Height;
                zoomRect.Height = zoomRect.Width / viewportAspect;
                // Shifts down by half the added height so the enlarged box keeps the same centre.
                zoomRect.Y -= (zoomRect.Height - oldHeight) / 2;
            }
            else
            {
                //figure out what the Width that keeps the viewportRect
                //Aspect ratio on the zoom rectangle
                float oldWidth = zoomRect.Width;
                zoomRect.Width = zoomRect.Height * viewportAspect;
                zoomRect.X -= (zoomRect.Width - oldWidth) / 2;

            }

            //the offset for panning the model is the center of the viewportRect
            //minus the center of the zoom rectangle
            zoomRectCenter.X = (viewportRect.Width / 2) -
                                        (zoomRect.X + zoomRect.Width / 2);
            zoomRectCenter.Y = (viewportRect.Height / 2) -
                                        (zoomRect.Y + zoomRect.Height / 2);

            this.Invalidate();
		}

        /// <summary>
        /// This function sets up the viewing matrix, model position and orientation
        /// So the extents of the model can be calculated.
        /// </summary>
        protected void UpdateBoundingRect()
        {
            ViewportSetup(this.Width, this.Height);

            gl.MatrixMode(OpenGL.gl.PROJECTION);
            gl.LoadIdentity();
            // Apply Scale and Pan Transformation
            ApplyZoom();
            // Setup View Orientation (Parallel or Perspective)
            switch (projectionMode)
            {
                case projectionType.Parallel:    SceneSetupOrtho3D(); break;
                case projectionType.Perspective: SceneSetupPerispective3D(); break;
            }

            gl.MatrixMode(OpenGL.gl.MODELVIEW);
            gl.LoadIdentity();
            // Apply Depth Scale
            gl.Translatef(0, 0, zModel);
            // Apply Rotation
            gl.Rotatef(MU.radToDeg(rotAngle), rotAxis.x, rotAxis.y, rotAxis.z);

            // Rotates -90 degrees about X after the view rotation. The selection paths in
            // OnMouseUp repeat the same order of translate, rotate, centre and scale.
            gl.Rotatef(-90, 1, 0, 0);
            CenterTheModel();
            gl.Scalef(scaleTo100, scaleTo100, scaleTo100);

            // Starting from the extreme values lets each entity's BoundingRect widen the bounds
            // through its ref arguments. If the list is empty, the bounds remain inverted.
            globalLeft = float.MaxValue;
            globalBottom = float.MaxValue;
            globalRight = float.MinValue;
            globalTop = float.MinValue;

            foreach (CustomEntity entity in entities)
            {
                entity.BoundingRect(ref globalLeft, ref globalBottom, ref globalRight, ref globalTop);
            }

        }

        protected override void OnKeyUp(System.Windows.Forms.KeyEventArgs e)
        {
            if ((e.Modifiers & System.Windows.Forms.Keys.Control) == System.Windows.Forms.Keys.Control)
            {
                switch (e.KeyCode)
                {
                    case System.Windows.Forms.Keys.A: SelectAll(); break;
                    case System.Windows.Forms.Keys.D: DuplicateSelected(); break;
                    case System.Windows.Forms.Keys.I: InvertSelection(); break;
                    case System.Windows.Forms.Keys.F: FlipNormalSelected(); break;
                    case System.Windows.Forms.Keys.Add: Zoom(-40); break;
                    case System.Windows.Forms.Keys.Subtract: Zoom(40); break;
                }
            }

            // Delete is checked whatever the modifiers, so Control+Delete also deletes the
            // selection.
            switch (e.KeyCode)
            {
                case System.Windows.Forms.Keys.Delete: DeleteSelected(); break;
                    
            }
            base.OnKeyUp(e);
        }

        /// <summary>
        /// Each selected entity is flipped and then deselected, so the selection is empty
        /// afterwards. No selection event is raised.
        /// </summary>
        public void FlipNormalSelected()
        {
            foreach (CustomEntity entity in entities)
            {
                if (entity.Selected)
                {
                    entity.FlipNormal();
                    entity.Selected = false;
                }
            }
            this.Invalidate();
        }

        /// <summary>
        /// The loop re-reads entities.Count on every pass, so copies appended at the end are also
        /// visited. Each copy gets a fixed Transformation before it is added, and the source entity
        /// is deselected.
        /// </summary>
        public void DuplicateSelected()
        {
            for (int i = 0; i < entities.Count; i++)
            {
                CustomEntity entity = (CustomEntity)entities[i];
                if (entity.Selected)
                {
                    CustomEntity copy = (CustomEntity)entity.Duplicate();
                    copy.ApplyTransform(new Transformation(0.0, 0.0, 0.0, 50.0, 100.0, 50.0));
                    entities.Add(copy);
                    entity.Selected = false;
                }
            }
            // Refinement and model size are updated after the list grows so later drawing and zoom
            // fitting include the copies.
            UpdateRefinement();
            UpdateModelSize();
            this.Invalidate();
        }

        public void DeleteSelected()
        {
            // Walks backwards so RemoveAt shifts only entries already visited and no index is
            // skipped.
            for (int i = entities.Count - 1; i >= 0; i--)
            {
                if (((CustomEntity)entities[i]).Selected)
                {
                    entities.RemoveAt(i);
                }
            }
            UpdateModelSize();
            this.Invalidate();
            // Labels are cleared only once every entity is gone.
            if (entities.Count == 0)
            {
                labels.Clear();
            }
        }

        /// <summary>
        /// Each preset view sets an axis-angle rotation in radians, updates the camera through
        /// UpdateCameraQuat(false), then refits the zoom. This one normalises the axis because its
        /// components are not unit length.
        /// </summary>
        public void IsoView()
        {
            rotAxis.x = 0.7f; 
            rotAxis.y = -0.7f;
            rotAxis.z = -0.2f;
            rotAxis.Normalize();
            rotAngle = MU.degToRad(45.0f);
            UpdateCameraQuat(false);
            ZoomFit();
        }

        public void TopView()
        {
            rotAxis.x = 1; 
            rotAxis.y = 0;
            rotAxis.z = 0;
            rotAngle = MU.degToRad(90.0f);
            UpdateCameraQuat(false);
            ZoomFit();
        }

        public void FrontView()
        {
            rotAxis.x = 1; 
            rotAxis.y = 0;
            rotAxis.z = 0;
            rotAngle = MU.degToRad(0.0f);
            UpdateCameraQuat(false);
            ZoomFit();
        }


        public void SideView()
        {
            rotAxis.x = 0;
            rotAxis.y = 1;
            rotAxis.z = 0;
            rotAngle = MU.degToRad(-90.0f);
            UpdateCameraQuat(false);
            ZoomFit();
        }

        #region Mouse Events stuff
        
        /// <summary>
        /// Records the same start and current point, so a release without movement gives a
        /// zero-size box that OnMouseUp widens to pickBoxSize. If no branch matches, action keeps
        /// its previous value.
        /// </summary>
        protected override void OnMouseDown(System.Windows.Forms.MouseEventArgs e)
        {
            // Visible pick is checked first and accepts either button, so a right press reaches
            // the later right-button branch only when selectVisibleByPickButtonDown is false.
            if ((e.Button == System.Windows.Forms.MouseButtons.Left || 
                e.Button == System.Windows.Forms.MouseButtons.Right) &&
                selectVisibleByPickButtonDown)
            {
                action = actionType.SelectVisibleByPick;
                curPoint.x = e.X; curPoint.y = e.Y;
                lastPoint.x = curPoint.x; lastPoint.y = curPoint.y;
            }
            else if (e.Button == System.Windows.Forms.MouseButtons.Left &&
                        selectVisibleByBoxButtonDown)
            {
                action = actionType.SelectVisibleByBox;
                curPoint.x = e.X; curPoint.y = e.Y;
                lastPoint.x = curPoint.x; lastPoint.y = curPoint.y;
            }
            else if (e.Button == System.Windows.Forms.MouseButtons.Left &&
                                selectByPickButtonDown)
            {
                action = actionType.SelectByPick;
                curPoint.x = e.X; curPoint.y = e.Y;
                lastPoint.x = curPoint.x; lastPoint.y = curPoint.y;
            }
            else if (e.Button == System.Windows.Forms.MouseButtons.Left &&
                     selectByBoxButtonDown)
            {
                action = actionType.SelectByBox;
                curPoint.x = e.X; curPoint.y = e.Y;
                lastPoint.x = curPoint.x; lastPoint.y = curPoint.y;
            }
            else if (e.Button == System.Windows.Forms.MouseButtons.Right &&
                        selectVisibleByBoxButtonDown)
            {
                action = actionType.SelectVisibleByBox;
                curPoint.x = e.X; curPoint.y = e.Y;
                lastPoint.x = curPoint.x; lastPoint.y = curPoint.y;
            }

            base.OnMouseDown(e);


        }

        /// <summary>
        /// Only box actions track the pointer. The repaint lets DrawSelectionBox draw the rubber
        /// band between lastPoint and curPoint.
        /// </summary>
        protected override void OnMouseMove(System.Windows.Forms.MouseEventArgs e)
        {
            switch (action)
            {
                case actionType.SelectByBox:
                case actionType.SelectVisibleByBox:
                    curPoint.x = e.X;
                    curPoint.y = e.Y;
                    SelectionBoxOnStatusBar();
                    this.Invalidate();
                    break;
            }

            base.OnMouseMove(e);
        }

        protected override void OnMouseUp(System.Windows.Forms.MouseEventArgs e)
        {
            if (e.Button == System.Windows.Forms.MouseButtons.Left)
            {
                // Window Y grows downwards and glReadPixels/PickMatrix count from the bottom. For
                // example, with Height 400, a press at y 100 becomes 300.
                float x1 = lastPoint.x;
                float y1 = (this.Height - lastPoint.y);
                float x2 = curPoint.x;
                float y2 = (this.Height - curPoint.y);

                NormalizeBox(ref x1, ref y1, ref x2, ref y2);
                int width = (int)(x2 - x1);
                int height = (int)(y2 - y1);

                // Widens a thin box around its centre line. For example, a click at x 200 gives x1
                // = x2 = 200, so x1 becomes 197 (integer 6 / 2 = 3) and width becomes 6.
                if (width < pickBoxSize)
                {
                    x1 -= pickBoxSize / 2;
                    width = pickBoxSize;
                }

                if (height < pickBoxSize)
                {
                    y1 -= pickBoxSize / 2;
                    height = pickBoxSize;
                }

                bool keepPrevSel =
                    (System.Windows.Forms.Control.ModifierKeys &
                                System.Windows.Forms.Keys.Control) ==
                    System.Windows.Forms.Keys.Control;

// Assigned after the Control test, so the left-button path always takes the toggling branches
// below and never clears other entities first.
keepPrevSel = true;

                switch (action)
                {
                    // Renders every entity flat in an index colour, then decodes the pixels under
                    // the box back to entity indices.
                    case actionType.SelectVisibleByPick:
                    case actionType.SelectVisibleByBox:
                        // Use back buffer selection for small boxes and visible items
                        gl.Clear(gl.COLOR_BUFFER_BIT | gl.DEPTH_BUFFER_BIT);
                        // Setup the projection
                        gl.MatrixMode(gl.PROJECTION);
                        gl.LoadIdentity();
                        ApplyZoom();
                        switch (projectionMode)
                        {
                            case projectionType.Parallel:
                                SceneSetupOrtho3D();
                                break;
                            case projectionType.Perspective:
                                SceneSetupPerispective3D();
                                break;
                        }
                        // Setup the model on the stack
                        gl.MatrixMode(gl.MODELVIEW);
                        gl.LoadIdentity();
                        // Apply Depth Scale
                        gl.Translatef(0, 0, zModel);
                        // Apply Rotation
                        gl.Rotatef(MU.radToDeg(rotAngle), rotAxis.x, rotAxis.y, rotAxis.z);

                        // Rotate so that the Y-axis points towards the screen
                        gl.Rotatef(-90, 1, 0, 0);
                        CenterTheModel();
                        gl.Scalef(scaleTo100, scaleTo100, scaleTo100);
                        // Draw the scene for back buffer
                        DrawBackBufferSelectableEntities();
                        // Now do the back buffer selection
                        ArrayList colorList = new ArrayList();
                        if (!keepPrevSel) foreach (CustomEntity entity in entities) entity.Selected = false;

                        // Three bytes per pixel, with PACK_ALIGNMENT 1, so rows carry no padding
                        // and pixel i starts at byte i * 3.
                        byte[] pixels = new byte[width * 3 * height];
                        gl.ReadBuffer(gl.BACK);
                        gl.PixelStorei(gl.PACK_ALIGNMENT, 1);
                        gl.ReadPixels((int)x1, (int)y1, width, height, gl.RGB, gl.UNSIGNED_BYTE, pixels);

                        int lastColor = -1;
                        for (int i = 0, size = width * height; i < size; i++)
                        {
                            int pos = i * 3;
                            // Reverses the channel packing of DrawBackBufferSelectableEntities,
                            // with red as the low byte. For example, red 5, green 0, blue 0
                            // decodes to index 5.
                            int color = pixels[pos] | (pixels[pos + 1] << 8) |
                                (pixels[pos + 2] << 16);
                            // Values at or above entities.Count are not entity indices and are
                            // ignored. lastColor skips runs of the same value before the slower
                            // Contains scan.
                            if (color < entities.Count && color != lastColor)
                            {
                                if (!colorList.Contains(color)) colorList.Add(color);
                                lastColor = color;
                            }
                        }
                        // A pick keeps only the first index found, scanning from the bottom-left
                        // of the box row by row.
                        if (action == actionType.SelectVisibleByPick)
                            if (colorList.Count > 1) colorList.RemoveRange(1, colorList.Count - 1);

                        if (keepPrevSel)
                        {
                            foreach (int id in colorList)
                            {
                                CustomEntity entity = (CustomEntity)entities[id];
                                entity.Selected = !entity.Selected;
                            }
                            DrawScene(1, true);
                        }
                        else
                        {
                            foreach (int id in colorList)
                            {
                                CustomEntity entity = (CustomEntity)entities[id];
                                entity.Selected = true;
                            }
                            DrawScene(1, true);
                        }

                        break;
                    // OpenGL selection mode records a hit for each named entity drawn inside the
                    // pick region, without depending on what is visible.
                    case actionType.SelectByPick:
                    case actionType.SelectByBox:
                        if (!keepPrevSel)
                        {
                            foreach (CustomEntity entity in entities)
                            {
                                entity.Selected = false;
                            }
                        }
                   
                        // Pinning stops the garbage collector moving the array while OpenGL holds
                        // its address. The handle is freed once the hits have been read.
                        GCHandle gch = GCHandle.Alloc(selectBuffer, GCHandleType.Pinned);

                        gl.SelectBuffer(selectBufferSize, selectBuffer);
                        gl.RenderMode(gl.SELECT);
                        gl.MatrixMode(gl.PROJECTION);
                        gl.LoadIdentity();

                        // Viewport origin stays 0,0 and the size is the viewport rectangle.
                        // PickMatrix interprets its centre and size against this.
                        int[] viewport = new int[4];
                        viewport[2] = (int)viewportRect.Width;
                        viewport[3] = (int)viewportRect.Height;

                        // Here the box is converted into prevZoomRect units with one horizontal
                        // scale factor, instead of calling ApplyZoom as the visible path does.
                        float inc = prevZoomRect.Width / viewportRect.Width;
                        float newX1 = prevZoomRect.X + x1 * inc;
                        float newY1 = prevZoomRect.Y + y1 * inc;
                        float newWidth = width * inc;
                        float newHeight = height * inc;

                        glu.PickMatrix(newX1 + newWidth / 2, newY1 + newHeight/2, newWidth, newHeight, viewport);
                        switch (projectionMode)
                        {
                            case projectionType.Parallel:
                                SceneSetupOrtho3D();
                                break;
                            case projectionType.Perspective:
                                SceneSetupPerispective3D();
                                break;
                        }
                        // Setup the model on the stack
                        gl.MatrixMode(gl.MODELVIEW);
                        gl.LoadIdentity();
                        // Apply Depth Scale
                        gl.Translatef(0, 0, zModel);
                        // Apply Rotation
                        gl.Rotatef(MU.radToDeg(rotAngle), rotAxis.x, rotAxis.y, rotAxis.z);

                        // Rotate so that the Y-axis points towards the screen
                        gl.Rotatef(-90, 1, 0, 0);
                        CenterTheModel();
                        gl.Scalef(scaleTo100, scaleTo100, scaleTo100);
                        // Draw the scene in selection mode
                        DrawSelectableEntities();

                        // force a flush
                        int hits = gl.RenderMode(gl.RENDER);
                        if (hits > 0)
                        {
                            if (action == actionType.SelectByPick)
                            {
                                // Each hit record is name count, min depth, max depth, then the
                                // names. DrawSelectableEntities keeps one name on the stack, so
                                // records are 4 ints long and index 3 is the first record's entity
                                // index. That first record follows draw order, not depth.
                                int pickedIndex = selectBuffer[3];

                                CustomEntity pickedEntity = (CustomEntity)entities[pickedIndex];
                                if (keepPrevSel) pickedEntity.Selected = !pickedEntity.Selected;
                                else pickedEntity.Selected = true;

                            }
                            else
                            {
                                for (int i = 0; i < hits; i++)
                                {
                                    int hitIndex = selectBuffer[i * 4 + 3];
                                    CustomEntity hitEntity = (CustomEntity)entities[hitIndex];
                                    if (keepPrevSel) hitEntity.Selected = !hitEntity.Selected;
                                    else hitEntity.Selected = true;
                                }
                            }
                        }

                        gch.Free();

                        break;
                }

                // Counts first so the array is sized exactly. It is then filled in list order,
                // with entPtr tracking the position alongside the foreach so entities[entPtr] is
                // the current entity.
                int counter = 0;
                foreach (CustomEntity entity in entities)
                {
                    if (entity.Selected) counter++;
                }
                object[] selectionList = new object[counter];
                int selPtr = 0;
                int entPtr = 0;

                foreach (CustomEntity entity in entities)
                {
                    if (entity.Selected) selectionList[selPtr++] = entities[entPtr];
                    entPtr++;
                }

                OpenGLSelection(selectionList);

            }
            else if (e.Button == System.Windows.Forms.MouseButtons.Right)
            {
                // The right-button path repeats the left-button one but writes SelectedRight. Here
                // Control decides whether existing right selections are toggled or cleared first.
                float x1 = lastPoint.x;
                float y1 = (this.Height - lastPoint.y);
                float x2 = curPoint.x;
                float y2 = (this.Height - curPoint.y);

                NormalizeBox(ref x1, ref y1, ref x2, ref y2);
                int width = (int)(x2 - x1);
                int height = (int)(y2 - y1);

                if (width < pickBoxSize)
                {
                    x1 -= pickBoxSize / 2;
                    width = pickBoxSize;
                }

                if (height < pickBoxSize)
                {
                    y1 -= pickBoxSize / 2;
                    height = pickBoxSize;
                }
                
                bool keepPrevSel =
                    (System.Windows.Forms.Control.ModifierKeys &
                                System.Windows.Forms.Keys.Control) ==
                    System.Windows.Forms.Keys.Control;

                switch (action)
                {
                    case actionType.SelectVisibleByPick:
                    case actionType.SelectVisibleByBox:
                        // Use back buffer selection for small boxes and visible items
                        gl.Clear(gl.COLOR_BUFFER_BIT | gl.DEPTH_BUFFER_BIT);
                        // Setup the projection
                        gl.MatrixMode(gl.PROJECTION);
                        gl.LoadIdentity();
                        ApplyZoom();
                        switch (projectionMode)
                        {
                            case projectionType.Parallel:
                                SceneSetupOrtho3D();
                                break;
                            case projectionType.Perspective:
                                SceneSetupPerispective3D();
                                break;
                        }
                        // Setup the model on the stack
                        gl.MatrixMode(gl.MODELVIEW);
                        gl.LoadIdentity();
                        // Apply Depth Scale
                        gl.Translatef(0, 0, zModel);
                        // Apply Rotation
                        gl.Rotatef(MU.radToDeg(rotAngle), rotAxis.x, rotAxis.y, rotAxis.z);

                        // Rotate so that the Y-axis points towards the screen
                        gl.Rotatef(-90, 1, 0, 0);
                        CenterTheModel();
                        gl.Scalef(scaleTo100, scaleTo100, scaleTo100);
                        // Draw the scene for back buffer
                        DrawBackBufferSelectableEntities();
                        // Now do the back buffer selection
                        ArrayList colorList = new ArrayList();
                        if (!keepPrevSel) foreach (CustomEntity entity in entities) entity.SelectedRight = false;

                        byte[] pixels = new byte[width * 3 * height];
                        //init to white background, so unselected items are white
                        for (int i = 0; i < pixels.Length; i++) pixels[i] = 255;
                        gl.ReadBuffer(gl.BACK);
                        gl.PixelStorei(gl.PACK_ALIGNMENT, 1);
                        gl.ReadPixels((int)x1, (int)y1, width, height, gl.RGB, gl.UNSIGNED_BYTE, pixels);

                        int lastColor = -1;
                        for (int i = 0, size = width * height; i < size; i++)
                        {
                            int pos = i * 3;
                            int color = pixels[pos] | (pixels[pos + 1] << 8) | 
                                (pixels[pos + 2] << 16);
                            if (color < entities.Count && color != lastColor)
                            {
                                if (!colorList.Contains(color)) colorList.Add(color);
                                lastColor = color;
                            }
                        }
                        if (action == actionType.SelectVisibleByPick) 
                            if (colorList.Count > 1) colorList.RemoveRange(1, colorList.Count-1);

                        if (keepPrevSel)
                        {
                            foreach (int id in colorList)
                            {
                                CustomEntity entity = (CustomEntity)entities[id];
                                entity.SelectedRight = !entity.SelectedRight;
                            }
                            DrawScene(1, true);
                        }
                        else
                        {
                            foreach (int id in colorList)
                            {
                                CustomEntity entity = (CustomEntity)entities[id];
                                entity.SelectedRight = true;
                            }
                            DrawScene(1, true);
                        }

                        break;
                    case actionType.SelectByPick:
                    case actionType.SelectByBox:
                        if (!keepPrevSel)
                        {
                            foreach (CustomEntity entity in entities)
                            {
                                entity.SelectedRight = false;
                            }
                        }
                   
                        GCHandle gch = GCHandle.Alloc(selectBuffer, GCHandleType.Pinned);

                        gl.SelectBuffer(selectBufferSize, selectBuffer);
                        gl.RenderMode(gl.SELECT);
                        gl.MatrixMode(gl.PROJECTION);
                        gl.LoadIdentity();

                        int[] viewport = new int[4];
                        viewport[2] = (int)viewportRect.Width;
                        viewport[3] = (int)viewportRect.Height;

                        float inc = prevZoomRect.Width / viewportRect.Width;
                        float newX1 = prevZoomRect.X + x1 * inc;
                        float newY1 = prevZoomRect.Y + y1 * inc;
                        float newWidth = width * inc;
                        float newHeight = height * inc;

                        glu.PickMatrix(newX1 + newWidth / 2, newY1 + newHeight/2, newWidth, newHeight, viewport);
                        switch (projectionMode)
                        {
                            case projectionType.Parallel:
                                SceneSetupOrtho3D();
                                break;
                            case projectionType.Perspective:
                                SceneSetupPerispective3D();
                                break;
                        }
                        // Setup the model on the stack
                        gl.MatrixMode(gl.MODELVIEW);
                        gl.LoadIdentity();
                        // Apply Depth Scale
                        gl.Translatef(0, 0, zModel);
                        // Apply Rotation
                        gl.Rotatef(MU.radToDeg(rotAngle), rotAxis.x, rotAxis.y, rotAxis.z);

                        // Rotate so that the Y-axis points towards the screen
                        gl.Rotatef(-90, 1, 0, 0);
                        CenterTheModel();
                        gl.Scalef(scaleTo100, scaleTo100, scaleTo100);
                        // Draw the scene in selection mode
                        DrawSelectableEntities();

                        // force a flush
                        int hits = gl.RenderMode(gl.RENDER);
                        if (hits > 0)
                        {
                            if (action == actionType.SelectByPick)
                            {
                                int pickedIndex = selectBuffer[3];

                                CustomEntity pickedEntity = (CustomEntity)entities[pickedIndex];
                                if (keepPrevSel) pickedEntity.SelectedRight = !pickedEntity.SelectedRight;
                                else pickedEntity.SelectedRight = true;

                            }
                            else
                            {
                                for (int i = 0; i < hits; i++)
                                {
                                    int hitIndex = selectBuffer[i * 4 + 3];
                                    CustomEntity hitEntity = (CustomEntity)entities[hitIndex];
                                    if (keepPrevSel) hitEntity.SelectedRight = !hitEntity.SelectedRight;
                                    else hitEntity.SelectedRight = true;
                                }
                            }
                        }

                        gch.Free();

                        break;
                }

                // Gathers the entities with SelectedRight in list order, the same way as the
                // left-button branch.
                int counter = 0;
                foreach (CustomEntity entity in entities)
                {
                    if (entity.SelectedRight) counter++;
                }
                object[] selectionList = new object[counter];
                int selPtr = 0;
                int entPtr = 0;

                foreach (CustomEntity entity in entities)
                {
                    if (entity.SelectedRight) selectionList[selPtr++] = entities[entPtr];
                    entPtr++;
                }
            }
            // The base handler runs after selection handling, whichever button was released.
            base.OnMouseUp(e);

        }


        #endregion

        /// <summary>
        /// Clears Selected only, leaving SelectedRight, and passes null rather than an empty array,
        /// so handlers must accept null.
        /// </summary>
        public void ClearSelection()
        {
            foreach (CustomEntity entity in entities)
            {
                entity.Selected = false;
            }
            OpenGLSelection(null);
            this.Invalidate();
        }

        /// <summary>
        /// The first loop both selects and counts, so the array built in the second loop holds
        /// every entity.
        /// </summary>
        public void SelectAll()
        {
            int count = 0;
            foreach (CustomEntity entity in entities)
            {
                entity.Selected = true;
                count++;
            }
            object[] selectionList = new object[count];
            count = 0;
            foreach (CustomEntity entity in entities)
            {
                selectionList[count++] = entity;
            }
            
            OpenGLSelection(selectionList);
            this.Invalidate();
        }

        /// <summary>
        /// The selection is inverted first, then counted and collected in two passes so the event
        /// gets an exactly sized array in list order.
        /// </summary>
        public void InvertSelection()
        {
            foreach (CustomEntity entity in entities)
            {
                entity.Selected = !entity.Selected;
            }
            int count = 0;
            foreach (CustomEntity entity in entities)
            {
                if (entity.Selected) count++;
            }
            object[] selectionList = new object[count];
            count = 0;
            foreach (CustomEntity entity in entities)
            {
                if (entity.Selected) selectionList[count++] = entity;
            }
            OpenGLSelection(selectionList);
            this.Invalidate();
        }

        /// <summary>
        /// Lighting is turned off, and the name stack holds one slot that LoadName overwrites per
        /// entity. Each hit name therefore equals the entity's index in entities, which OnMouseUp
        /// uses directly.
        /// </summary>
        protected override void DrawSelectableEntities()
        {
            gl.Disable(gl.LIGHTING);
            gl.InitNames();
            gl.PushName(0);
            int count = 0;
            foreach (CustomEntity entity in entities)
            {
                gl.LoadName((uint)count);
                entity.DrawForSelection(Color.Black);
                count ++;
            }
        }

        /// <summary>
        /// Lighting must be off so each entity's colour reaches the back buffer unshaded. Otherwise
        /// the decoded pixel values would not match entity indices.
        /// </summary>
        protected void DrawBackBufferSelectableEntities()
        {
            if (backFaceCulling) gl.Enable(gl.CULL_FACE);
            gl.Disable(gl.LIGHTING);
            // want to selct the inside of the solids
            // so that right face culled selection works
            gl.PolygonMode(gl.FRONT_AND_BACK, gl.FILL);
            int count = 0;
            foreach (CustomEntity entity in entities)
            {
                // The alpha is 0, and red, green and blue carry the low, middle and high bytes of
                // the index, each reduced modulo MaxTextureNames. For example, entity 5 draws with
                // red 5.
                Color color = Color.FromArgb(0,
                    count % MaxTextureNames,
                    (count >> 8) % MaxTextureNames,
                    (count >> 16) % MaxTextureNames);

                entity.DrawForSelection(color);
                count ++;
            }
        }

        /// <summary>
        /// Draws a translucent filled box at alpha 140, then a dashed outline in black or white to
        /// match the background. The box uses the same flipped Y as OnMouseUp.
        /// </summary>
        protected override void DrawSelectionBox(byte r, byte g, byte b)
        {
            float x1 = curPoint.x;
            float y1 = (this.Height - curPoint.y);
            float x2 = lastPoint.x;
            float y2 = (this.Height - lastPoint.y);
            
            NormalizeBox(ref x1, ref y1, ref x2, ref y2);

            gl.Enable(gl.BLEND);
            gl.BlendFunc(gl.SRC_ALPHA, gl.ONE_MINUS_SRC_ALPHA);
            gl.Color4ub(r, g, b, 140);
            gl.Disable(gl.CULL_FACE);
            gl.PolygonMode(gl.FRONT, gl.FILL);
            gl.Begin(gl.POLYGON);
            DrawBox((int)x1, (int)y1, (int)x2, (int)y2, 0);
            gl.End();
            gl.Disable(gl.BLEND);

            if (backgroundMode == backgroundType.Black)
                gl.Color3ub(0, 0, 0);
            else
                gl.Color3ub(255, 255, 255);

            gl.LineStipple(1, 0x0F0F);
            gl.Enable(gl.LINE_STIPPLE);
            gl.Begin(gl.LINE_LOOP);
            DrawBox((int)x1, (int)y1, (int)x2, (int)y2, 1);
            gl.End();
            gl.Disable(gl.LINE_STIPPLE);

        }

        /// <summary>
        /// Fills a 16 by 4 rectangle at one unit above zLabels, starting at the given corner.
        /// </summary>
        private void drawProgressTick(int x, int y)
        {
            gl.Begin(gl.POLYGON);
            gl.Vertex3i(x, y, (int)zLabels + 1);
            gl.Vertex3i(x + 16, y, (int)zLabels + 1);
            gl.Vertex3i(x + 16, y + 4, (int)zLabels + 1);
            gl.Vertex3i(x, y + 4, (int)zLabels + 1);
            gl.End();
        }

        #region events
        /// <summary>
        /// Raises OpenGLSelectionHandler only when it has subscribers, passing the list through
        /// unchanged.
        /// </summary>
        protected void OpenGLSelection(object[] selectionList)
        {
            if (OpenGLSelectionHandler != null)
                OpenGLSelectionHandler(selectionList);
        }
        #endregion events


    }
}
