/*
 * Red-tinted particle spawned by NPC.CreateParticlesByDamage. It reuses the money particle texture
 * and animation and is thrown sideways at -4 to 4.
 */
using Mario.NPCS;
using SFML.Graphics;
using SFML.System;

namespace Mario.Particles
{
    class Particle_NPC : Particle
    {
        public Animation particleMove;

        public Particle_NPC(Vector2f position, Level level) : base(position, new Vector2f(15, 15), NPC.G, 100, Content.Particle_Money, level)
        {
            particleMove = new Animation(Content.Particle_Money, new Vector2i(0, 0), new Vector2i(79, 16), new Vector2i(15, 16), new Vector2i(16, 0), 10);
            // This random texture window shows only until the first Update replaces it with the
            // animation frame.
            rect.TextureRect = new IntRect(Level.rand.Next(0, (int)Content.Particle_Money.Size.X), Level.rand.Next(0, (int)Content.Particle_Money.Size.X), (int)sizeRect.X, (int)sizeRect.Y);
            velocity = new Vector2f(Level.rand.Next(-4, 5), 0);
            rect.FillColor = Color.Red;
        }

        public override void Update()
        {
            particleMove.Update();
            rect.TextureRect = particleMove.frame;
        }
    }
}
