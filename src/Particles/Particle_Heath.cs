/*
 * A rising particle that drifts sideways at -2 to 2 pixels per frame and sways on a sine wave of
 * up to 10 pixels.
 */
using SFML.Graphics;
using SFML.System;
using System;

namespace Mario.Particles
{
    class Particle_Heath : Particle
    {
        private float sinCount;
        private float maxOffset = 10;
        public Particle_Heath(Vector2f position, Level level) : base(position, new Vector2f(10,10), -0.2f, 30, Content.NPC_Heath, level)
        {
            velocity = new Vector2f(Level.rand.Next(-2, 3), 0);
            // This replaces the base gravity with -0.2 to -0.5. Because Update resets velocity.Y
            // to g after each Physics step, the particle rises 2g per frame, for example 0.6
            // pixels when g is -0.3.
            g = -Level.rand.Next(2, 6);
            g /= 10;
        }
        public override void Update()
        {
            velocity = new Vector2f(velocity.X, g);
            sinCount += 0.1f;
            rect.Position = new Vector2f((float)Math.Sin(sinCount)*maxOffset, 0);
        }
    }
}
