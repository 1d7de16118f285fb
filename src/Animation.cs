/*
 * Tracks a source rectangle that steps through cells of a sprite-sheet texture. Each tick, the
 * caller runs Update to count timer down by one, stopping at zero. NextFrame and BackFrame move
 * the rectangle only when timer is zero, and then reset it to time. Because timer starts at zero,
 * the first NextFrame moves at once; after that, each move needs time more Update calls. NextFrame
 * wraps between startFrame and maxFrame, while BackFrame and SetFrame clamp to the texture edges
 * instead.
 */
namespace Mario
{
    class Animation
    {
        /// <summary>
        /// Current sub-rectangle of the texture; every change replaces the whole IntRect value.
        /// </summary>
        public SFML.Graphics.IntRect frame;
        public SFML.System.Vector2i startFrame;
        /// <summary>
        /// Right and bottom limit for NextFrame: a frame whose far edge passes it wraps back to
        /// startFrame.
        /// </summary>
        public SFML.System.Vector2i maxFrame;
        public SFML.System.Vector2i sizeFrame;
        /// <summary>
        /// Texture size in pixels, used as the clamp bounds by BackFrame and SetFrame.
        /// </summary>
        public SFML.System.Vector2i size;
        /// <summary>
        /// Step per frame change: NextFrame adds it, BackFrame subtracts it and SetFrame multiplies
        /// it by the frame count.
        /// </summary>
        public SFML.System.Vector2i offset;
        public int time;
        /// <summary>
        /// Countdown of Update calls until the next frame change; it is left at zero by the
        /// constructor.
        /// </summary>
        public int timer;
        public Animation(SFML.Graphics.Texture texture, SFML.System.Vector2i startFrame, SFML.System.Vector2i maxFrame, SFML.System.Vector2i sizeFrame, SFML.System.Vector2i offset, int time)
        {
            this.startFrame = startFrame;
            this.maxFrame = maxFrame;
            this.sizeFrame = sizeFrame;
            this.offset = offset;
            this.time = time;
            // Texture.Size is unsigned, so it is cast to the signed vector used for the
            // comparisons below.
            size = (SFML.System.Vector2i)texture.Size;
            frame = new SFML.Graphics.IntRect(startFrame, sizeFrame);
        }
        public void Update()
        {
            timer--;
            // Clamping at zero matters because NextFrame and BackFrame test timer for exact
            // equality with zero.
            if(timer < 0)timer = 0;
        }
        /// <summary>
        /// Меняет кадр на следующий
        /// </summary>
        public void NextFrame()
        {
            if (timer == 0)
            {
                // Example: offset (16,0), frame at left 32 with width 16, maxFrame.X 64 gives left
                // 48 with its right edge at 64, which is kept; the next step gives 64+16 = 80 >
                // 64, so left wraps to startFrame.X.
                frame = new SFML.Graphics.IntRect(new SFML.System.Vector2i(frame.Left, frame.Top) + offset, new SFML.System.Vector2i(frame.Width, frame.Height));
                if (frame.Top + frame.Height > maxFrame.Y)
                    frame = new SFML.Graphics.IntRect(new SFML.System.Vector2i(frame.Left, startFrame.Y), new SFML.System.Vector2i(frame.Width, frame.Height));
                // These two checks handle a negative offset component by wrapping to the last
                // frame that still fits inside maxFrame.
                if (frame.Top < startFrame.Y)
                    frame = new SFML.Graphics.IntRect(new SFML.System.Vector2i(frame.Left, maxFrame.Y - frame.Height), new SFML.System.Vector2i(frame.Width, frame.Height));
                if (frame.Left + frame.Width > maxFrame.X)
                    frame = new SFML.Graphics.IntRect(new SFML.System.Vector2i(startFrame.X, frame.Top), new SFML.System.Vector2i(frame.Width, frame.Height));
                if (frame.Left < startFrame.X)
                    frame = new SFML.Graphics.IntRect(new SFML.System.Vector2i(maxFrame.X - frame.Width, frame.Top), new SFML.System.Vector2i(frame.Width, frame.Height));
                timer = time;
            }
        }
        /// <summary>
        /// Меняет кадр на предыдущий
        /// </summary>
        public void BackFrame()
        {
            if (timer == 0)
            {
                // Stepping back clamps to the texture border rather than wrapping, so repeated
                // calls stop at the first column or row.
                frame = new SFML.Graphics.IntRect(new SFML.System.Vector2i(frame.Left, frame.Top) - offset, new SFML.System.Vector2i(frame.Width, frame.Height));
                if (frame.Top + frame.Height > size.Y)
                    frame = new SFML.Graphics.IntRect(new SFML.System.Vector2i(frame.Left, size.Y - frame.Height), new SFML.System.Vector2i(frame.Width, frame.Height));
                if (frame.Top < 0)
                    frame = new SFML.Graphics.IntRect(new SFML.System.Vector2i(frame.Left, 0), new SFML.System.Vector2i(frame.Width, frame.Height));
                if (frame.Left + frame.Width > size.X)
                    frame = new SFML.Graphics.IntRect(new SFML.System.Vector2i(size.X - frame.Width, frame.Top), new SFML.System.Vector2i(frame.Width, frame.Height));
                if (frame.Left < 0)
                    frame = new SFML.Graphics.IntRect(new SFML.System.Vector2i( 0, frame.Top), new SFML.System.Vector2i(frame.Width, frame.Height));
                timer = time;
            }
        }
        /// <summary>
        /// Устанавливает кадр
        /// </summary>
        /// <param name="count">Какой кадр будет</param>
        public void SetFrame(int count)
        {
            // The target is startFrame plus count offsets, keeping the current width and height.
            // Example: startFrame (0,0), offset (16,0), count 3 gives left 48, which is then
            // clamped to the texture.
            frame = new SFML.Graphics.IntRect(startFrame + offset * count, new SFML.System.Vector2i(frame.Width, frame.Height));
            if (frame.Top + frame.Height > size.Y)
                frame = new SFML.Graphics.IntRect(new SFML.System.Vector2i(frame.Left, size.Y - frame.Height), new SFML.System.Vector2i(frame.Width, frame.Height));
            if (frame.Top < 0)
                frame = new SFML.Graphics.IntRect(new SFML.System.Vector2i(frame.Left, 0), new SFML.System.Vector2i(frame.Width, frame.Height));
            if (frame.Left + frame.Width > size.X)
                frame = new SFML.Graphics.IntRect(new SFML.System.Vector2i(size.X - frame.Width, frame.Top), new SFML.System.Vector2i(frame.Width, frame.Height));
            if (frame.Left < 0)
                frame = new SFML.Graphics.IntRect(new SFML.System.Vector2i(0, frame.Top), new SFML.System.Vector2i(frame.Width, frame.Height));
            // Resetting the timer makes the next NextFrame wait a full period after the jump.
            timer = time;
        }
        /// <summary>
        /// Запускает анимацию с первого кадра
        /// </summary>
        public void SetStartFrame()
        {
            // This also restores sizeFrame, unlike SetFrame, which keeps the current width and
            // height.
            frame = new SFML.Graphics.IntRect(startFrame, sizeFrame);
            timer = time;
        }
    }
}
