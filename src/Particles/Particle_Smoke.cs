using Mario.NPCS;
using SFML.Graphics;
using SFML.System;
using System;

namespace Mario.Particles
{
    class Particle_Smoke : Particle
    {
        private float c;
        private float offset = 10;

        public Particle_Smoke(Vector2f position, Level level) : base(position, new Vector2f(10, 10), -0.5f, 100, Content.Particle_Smoke, level)
        {
            rect.FillColor = new Color(255, 255, 255, 0);
        }

        public override void Update()
        {
            c += 0.05f;
            if (c > 36)
                c = 0;
            velocity = new Vector2f(velocity.X, g);
            rect.Position = new Vector2f((float)Math.Sin(c) * offset, 0);
            rect.Rotation += 1;
        }
    }
}
