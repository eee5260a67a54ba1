using System;
using System.Collections.Generic;

using Brimeto.Ssi.Core;
using Brimeto.Ssi.Interfaces;

using System.Windows.Forms;

namespace Brimeto.Ssi.NewBrimetoFunctions
{
    /// <summary>
    /// Builds lists of instrument angles in radians that sweep the window from start to end; a span
    /// that passes zero is measured across the wrap.
    /// </summary>
    static class TrackingWindow
    {
        private const double Tau = 2 * Math.PI;

        /// <summary>
        /// To Search a point just calculates angles in half cell in order to make two passagges the first one will search the point the second one will be the real tracking of the point. The parameter will be in radians instead of percentage. 
        /// Also searching points starts in lower left corner and last point is in right lower corner.
        /// </summary>
        public static List<SphericalAngles> CalculateAnglesForTrackingServo(SphericalAngles start, SphericalAngles end, double rowMargin)
        {
            // Holds the horizontal span. When start is past end the window wraps through zero,
            // e.g. start 6.0 and end 0.2 give 0.2 + 6.283 - 6.0 = 0.483.
            double horizontalSpan;
            if(start.HorizontalAngle > end.HorizontalAngle)
            {
                horizontalSpan = Math.Abs(start.HorizontalAngle - (end.HorizontalAngle + Tau));
            }
            else
            {
                horizontalSpan = Math.Abs(start.HorizontalAngle - end.HorizontalAngle);
            }
            double verticalSpan;
            if (start.VerticalAngle > end.VerticalAngle)
            {
                verticalSpan = Math.Abs(start.VerticalAngle - (end.VerticalAngle + Tau));
            }
            else
            {
                verticalSpan = Math.Abs(start.VerticalAngle - end.VerticalAngle);
            }

            // Rows round up so a partial strip is still covered: a span of 0.5 with a margin of
            // 0.2 gives 2 plus a remainder, so 3 rows. A zero vertical span gives an empty list.
            int rows = (int)(verticalSpan / rowMargin);
            if( verticalSpan % rowMargin > 0)
            {
                rows++;
            }

            List<SphericalAngles> turn = new List<SphericalAngles>();

            double hAngle = start.HorizontalAngle;
            double vAngle = start.VerticalAngle;
            for (int j = 0; j < rows; j++)
            {
                // Each row adds two angles, its start and its end, so the result holds 2 * rows
                // entries.
                turn.Add(new SphericalAngles(hAngle, vAngle));
                bool isEven = ( (j % 2) == 0);
                // Even rows sweep forward by the full span and odd rows sweep back, giving
                // back-and-forth rows.
                hAngle += isEven ? horizontalSpan : -horizontalSpan;
                if (hAngle > Tau)
                {
                    hAngle -= Tau;
                }
                if (hAngle < 0)
                {
                    hAngle += Tau;
                }
                turn.Add(new SphericalAngles(hAngle, vAngle));
                vAngle += rowMargin;
                if (vAngle > Tau)
                {
                    vAngle -= Tau;
                }
            }


            return turn;
        }

        /// <summary>
        /// Searching and tracking a point on orionTP is half done which means that we need to split the searching row into several angles.
        /// So we need to calculate the angles: From a given window corners it will create a square like field which then would be splitted into several pieces to have the currouted angles.
        /// </summary>
        public static List<SphericalAngles> CalculateAngles(SphericalAngles start, SphericalAngles end, double cellSize)
        { 
            List<SphericalAngles> turn = new List<SphericalAngles>();
            double horizontalSpan;
            if (start.HorizontalAngle > end.HorizontalAngle)
            {
                horizontalSpan = Math.Abs(start.HorizontalAngle - (end.HorizontalAngle + Tau));
            }
            else
            {
                horizontalSpan = Math.Abs(start.HorizontalAngle - end.HorizontalAngle);
            }
            double verticalSpan;
            if (start.VerticalAngle > end.VerticalAngle)
            {
                verticalSpan = Math.Abs(start.VerticalAngle - (end.VerticalAngle + Tau));
            }
            else
            {
                verticalSpan = Math.Abs(start.VerticalAngle - end.VerticalAngle);
            }

            // Each axis rounds up the same way. The list holds numCols * numRows angles, and a
            // zero span on either axis leaves it empty.
            int numCols = (int)(horizontalSpan / cellSize);
            if (horizontalSpan % cellSize > 0)
            {
                numCols++;
            }
            int numRows = (int)(verticalSpan / cellSize);
            if (verticalSpan % cellSize > 0)
            {
                numRows++;
            }
            
            double hAngle = start.HorizontalAngle;
            double vAngle = start.VerticalAngle;
            // Walks column by column: the vertical angle climbs one cell per point and goes back
            // to the start at each new column.
            for (int i = 0; i < numCols; i++ )
            {
                for(int j = 0; j < numRows; j++)
                {
                    turn.Add(new SphericalAngles(hAngle, vAngle));
                    vAngle += cellSize;
                    if(vAngle > Tau)
                    {
                        vAngle -= Tau;
                    }
                }
                hAngle += cellSize;
                if (hAngle > Tau)
                {
                    hAngle -= Tau;
                }
                vAngle = start.VerticalAngle;
            }

            return turn;
        }

    }
}
