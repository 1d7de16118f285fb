/*
 * A particle that falls while swaying sideways on a sine wave of up to 10 pixels, and mirrors
 * itself at random intervals.
 */
using SFML.Graphics;
using SFML.System;
using System;

namespace Mario.Particles
{
    class Particle_Follower : Particle
    {
        public int timer;
        public int time = 100;
        public float sinCount;
        public Vector2f sinPos;
        public float offset = 10;
        public Particle_Follower(Vector2f position, Level level) : base(position, new Vector2f(10, 10), 0.5f, 100, Content.Particle_Follower, level)
        {
            rect.Origin = new Vector2f((sizeRect.X / 2), 0);
            // The first flip comes after a random 0 to 99 frames, then every 100 frames.
            timer = Level.rand.Next(0,time);
            rect.FillColor = new Color(255, 255, 255, 0);
        }
        public override void Update()
        {
            timer--;
            if (timer < 0)
                timer = 0;
            if(timer == 0)
            {
                // With the origin at half width, negating the X scale mirrors the square about its
                // centre.
                rect.Scale = new Vector2f(-rect.Scale.X,1);
                timer = time;
            }
            sinCount += 0.1f;
            if (sinCount > 36)
                sinCount = 0;
            sinPos = new Vector2f((float)Math.Sin(sinCount)*offset,0);
            rect.Position = sinPos;
            // This runs after Physics, so the next Physics adds g again and the particle falls at
            // a steady 2g, here 1 pixel per frame.
            velocity = new Vector2f(velocity.X, g);
        }
    }
}
