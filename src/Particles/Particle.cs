/*
 * A short-lived textured square that registers itself in the level's particle list and moves under
 * a per-frame gravity g. It fades in, and once its random lifetime ends it shrinks until it
 * removes itself. Each Draw runs FixedUpdate, Physics and Update before drawing, so subclass
 * Update code runs after the physics step. Removal means nulling level.particle[id], either on
 * shrinking away or on passing below the view.
 */
using SFML.Graphics;
using SFML.System;

namespace Mario.Particles
{
    class Particle : Transformable, Drawable
    {
        public RectangleShape rect;
        public Vector2f sizeRect;
        public Vector2f velocity;

        public Level level;
        public float g;

        public int id;
        private int timerLive;
        private int time;
        /// <summary>
        /// Called every frame once the lifetime is spent; starting from scale 1 it takes about
        /// twenty steps of 0.05 to reach zero.
        /// </summary>
        public void setSize()
        {
            Scale -= new SFML.System.Vector2f(0.05f, 0.05f);
            if(Scale.X <= 0)
            {
                level.particle[id] = null;
            }
        }
        public Particle(Vector2f position,Vector2f sizeRect,float g,int time, Texture texture, Level level)
        {
            rect = new RectangleShape(sizeRect);
            this.sizeRect = sizeRect;
            this.level = level;
            this.g = g;
            // Random.Next excludes its upper bound, so time 100 gives a lifetime of 50 to 99
            // frames.
            this.time = Level.rand.Next(time/2,time);

            timerLive = this.time;

            Position = position;
            rect.Texture = texture;
            bool isSet = false;
            // Takes the first null slot and appends only when none is free; id must equal the
            // slot, because removal nulls level.particle[id].
            for (int i = 0; i < level.particle.Count; i++)
            {
                if (level.particle[i] == null)
                {
                    if (!isSet)
                    {
                        level.particle[i] = this;
                        id = i;
                        isSet = true;
                    }
                }
            }
            if (!isSet)
            {
                level.particle.Add(this);
                id = level.particle.Count - 1;
            }

        }
        public void ParticleOnScreen()
        {
            // Top-left of the view: the camera point minus half the window size.
            Vector2f levelView = level.camera - (Vector2f)(Program.win.Size / 2);
            if (Position.Y > levelView.Y + Program.win.Size.Y)
            {
                level.particle[id] = null;
            }
        }
        public void Physics()
        {
            timerLive--;
            if (timerLive < 0)
                timerLive = 0;

            velocity += new Vector2f(0, g);


            if (timerLive == 0)
            {
                setSize();
            }

            Position += velocity;

            // Alpha rises by 20 per frame, so a particle created at alpha 0 is opaque after 13
            // frames (260, clamped to 255).
            int alpha = rect.FillColor.A;
            alpha += 20;
            if (alpha > 255)
                alpha = 255;
            rect.FillColor = new Color(rect.FillColor.R, rect.FillColor.G, rect.FillColor.B, (byte)alpha);
        }
        public virtual void Update()
        {

        }
        public virtual void FixedUpdate()
        {

        }
        public void Draw(RenderTarget target, RenderStates states)
        {

            states.Transform *= Transform;

            FixedUpdate();
            Physics();
            Update();

            target.Draw(rect, states);
            ParticleOnScreen();
        }
    }
}
