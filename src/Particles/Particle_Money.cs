/*
 * Gold-tinted coin particle thrown sideways at -4 to 4 under NPC gravity. Its Update shows the
 * current frame of its animation.
 */
using Mario.NPCS;
using SFML.Graphics;
using SFML.System;

namespace Mario.Particles
{
    class Particle_Money : Particle
    {
        public Animation particleMove;

        public Particle_Money(Vector2f position, Level level) : base(position, new Vector2f(20, 20), NPC.G, 100, Content.Particle_Money, level)
        {
            velocity = new Vector2f(Level.rand.Next(-4, 5), 0);
            particleMove = new Animation(Content.Particle_Money, new Vector2i(0, 0), new Vector2i(79, 16), new Vector2i(15, 16), new Vector2i(16, 0), 10);
            rect.FillColor = new Color(255, 208, 39);
        }

        public override void Update()
        {
            particleMove.Update();
            rect.TextureRect = particleMove.frame;
        }
    }
}
