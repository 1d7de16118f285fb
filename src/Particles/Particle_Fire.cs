/*
 * An animated flame particle that starts invisible and fades in. It is launched upward at 2 pixels
 * per frame and slowed by gravity 0.1, so it stops rising after 20 frames, and it lives 50 to 99
 * frames before shrinking.
 */
using SFML.Graphics;
using SFML.System;

namespace Mario.Particles
{
    class Particle_Fire : Particle
    {
        public Animation fireMove;
        public Particle_Fire(Vector2f position, Level level) : base(position, new Vector2f(15, 15), 0.1f, 100, Content.Particle_Fire, level)
        {
            rect.TextureRect = new IntRect(0, 0, 13, 45);
            fireMove = new Animation(Content.Particle_Fire, new Vector2i(0, 0), new Vector2i(62, 45), new Vector2i(13, 45), new Vector2i(15, 0), 8);
            rect.FillColor = new Color(255, 255, 255, 0);
            velocity = new Vector2f(velocity.X, -2);

        }
        public override void Update()
        {
            fireMove.Update();
            fireMove.NextFrame();
            rect.TextureRect = fireMove.frame;
        }
    }
}
