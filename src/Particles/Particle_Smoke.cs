/*
 * Smoke particle that rises, sways sideways along a sine curve and spins.
 */
using Mario.NPCS;
using SFML.Graphics;
using SFML.System;
using System;

namespace Mario.Particles
{
    class Particle_Smoke : Particle
    {
        private float sinCount;
        private float offset = 10;

        public Particle_Smoke(Vector2f position, Level level) : base(position, new Vector2f(10, 10), -0.5f, 100, Content.Particle_Smoke, level)
        {
            rect.FillColor = new Color(255, 255, 255, 0);
        }

        public override void Update()
        {
            sinCount += 0.05f;
            if (sinCount > 36)
                sinCount = 0;
            // Vertical velocity is pinned to g, here -0.5, every frame instead of accumulating,
            // which gives a constant rise.
            velocity = new Vector2f(velocity.X, g);
            // The sway is a local offset of up to 10 pixels. sinCount wraps to 0 after 720 steps
            // of 0.05.
            rect.Position = new Vector2f((float)Math.Sin(sinCount) * offset, 0);
            rect.Rotation += 1;
        }
    }
}
